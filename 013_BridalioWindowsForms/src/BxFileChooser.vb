Imports System.ComponentModel

''' <summary>
''' A path box with a browse button: Style chooses between a file and a folder. SelectedPath may
''' hold environment variables (%NAME%); SelectedPathWithEnvironmentVars gives it with them
''' expanded.
''' </summary>
<DefaultEvent("SelectedPathChanged")>
Public Class BxFileChooser
    Inherits UserControl

    Public Event SelectedPathChanged As EventHandler

    Private WithEvents myTextbox As TextBox
    Private WithEvents myBrowseButton As Button
    Private myStyle As BxFileChooserStyle = BxFileChooserStyle.ChooseFile

    Public Sub New()
        MyBase.New()
        myTextbox = New TextBox() With {.Dock = DockStyle.Fill}
        myBrowseButton = New Button() With {.Dock = DockStyle.Right, .Width = 28, .Text = "...", .UseVisualStyleBackColor = True}
        Controls.Add(myTextbox)
        Controls.Add(myBrowseButton)
        Height = myTextbox.PreferredHeight
    End Sub

    <DefaultValue(GetType(BxFileChooserStyle), "ChooseFile")>
    Public Property Style As BxFileChooserStyle
        Get
            Return myStyle
        End Get
        Set(value As BxFileChooserStyle)
            myStyle = value
        End Set
    End Property

    ''' <summary>The folder the browse dialog opens in while no path is chosen.</summary>
    <DefaultValue(CStr(Nothing))>
    Public Property InitialDirectory As String

    <DefaultValue("")>
    Public Property SelectedPath As String
        Get
            Return myTextbox.Text
        End Get
        Set(value As String)
            myTextbox.Text = If(value, "")
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property SelectedPathWithEnvironmentVars As String
        Get
            Return Environment.ExpandEnvironmentVariables(SelectedPath)
        End Get
    End Property

    Private Sub myTextbox_TextChanged(sender As Object, e As EventArgs) Handles myTextbox.TextChanged
        RaiseEvent SelectedPathChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub myBrowseButton_Click(sender As Object, e As EventArgs) Handles myBrowseButton.Click
        Dim current As String = SelectedPathWithEnvironmentVars
        If myStyle = BxFileChooserStyle.ChooseFolder Then
            Using dlg As New FolderBrowserDialog()
                dlg.SelectedPath = If(IO.Directory.Exists(current), current, If(InitialDirectory, ""))
                If dlg.ShowDialog(Me) = DialogResult.OK Then SelectedPath = dlg.SelectedPath
            End Using
        Else
            Using dlg As New OpenFileDialog()
                dlg.CheckFileExists = False
                If current.Length > 0 AndAlso IO.File.Exists(current) Then
                    dlg.InitialDirectory = IO.Path.GetDirectoryName(current)
                    dlg.FileName = IO.Path.GetFileName(current)
                ElseIf Not String.IsNullOrEmpty(InitialDirectory) Then
                    dlg.InitialDirectory = InitialDirectory
                End If
                If dlg.ShowDialog(Me) = DialogResult.OK Then SelectedPath = dlg.FileName
            End Using
        End If
    End Sub
End Class
