Imports Bridalio.Windows.Forms
Imports Bridalio.Localizer
Imports System.IO
Imports Bridalio.Hardware.LastUsed

Public Class OpenCommand
    Inherits RemoteCommandWithParameter

    Private _isProjectfile As Boolean
    Private _filePath As String

    Private Function InitFileInformation() As Boolean
        _filePath = Me.Argument
        ' Only .pep files load as projects; every other extension goes to the hex editor.
        _isProjectfile = Path.GetExtension(_filePath).Equals(".pep", StringComparison.OrdinalIgnoreCase)


        ' A missing file shows a message and returns False, so nothing is loaded or added to a
        ' last-used list.
        If Not File.Exists(_filePath) Then
            BxMsgBox.ShowDialog(String.Format(StringProvider.Strings.Files.Messages.FileXNotFound, Me.Argument))
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub LoadFile(ByVal context As ProgExpress.MainForm)

        If _isProjectfile Then
            context.LoadProjectFile(_filePath, True)
            ' Added to the last-used list after the load call, so a load that throws is not
            ' recorded.
            LastUsedProjects.GetInstance().SetIntoLastUsed(_filePath)
        Else
            context.HexEditorLoadFile(_filePath, 0, False)
            LastUsedFiles.GetInstance().SetIntoLastUsed(_filePath)
        End If

    End Sub

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)

        If Not InitFileInformation() Then
            Return
        End If
        LoadFile(context)
    End Sub

#Region "Constructors"

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub

#End Region
End Class
