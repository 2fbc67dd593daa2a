Imports Bridalio.Software
Imports Bridalio.Windows.Forms

Namespace Bridalio.Progstudio
Partial Public Class CCompilerOptions
    Implements IOptionsPage


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub ApplyChangedOptions() Implements IOptionsPage.ApplyChangedOptions
        ' Folders are split on semicolons, so a path containing one cannot be stored. An empty box
        ' stores one empty entry, not an empty list.
        Settings.ProgStudio.Compiler.IncludeDirs = Split(TextBox1.Text, ";")
        Settings.ProgStudio.Compiler.CompileInBackground = BxCheckBox2.Checked
        Settings.ProgStudio.Compiler.ShowProfilingInfo = ShowProfilingInformationCheckbox.Checked
    End Sub

    Public Sub InitializeOptions() Implements IOptionsPage.InitializeOptions
        TextBox1.Text = Join(Settings.ProgStudio.Compiler.IncludeDirs, ";")
        BxCheckBox2.Checked = Settings.ProgStudio.Compiler.CompileInBackground
        ShowProfilingInformationCheckbox.Checked = Settings.ProgStudio.Compiler.ShowProfilingInfo
    End Sub
End Class
End Namespace
