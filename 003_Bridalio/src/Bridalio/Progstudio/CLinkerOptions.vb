Imports Bridalio.Software

Namespace Bridalio.Progstudio
Partial Public Class CLinkerOptions
    Implements IOptionsPage


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Both members stay empty because this page edits no settings; IOptionsPage still requires
    ''' them.
    ''' </summary>
    Public Sub ApplyChangedOptions() Implements IOptionsPage.ApplyChangedOptions
    End Sub

    Public Sub InitializeOptions() Implements IOptionsPage.InitializeOptions
    End Sub
End Class
End Namespace
