Imports System.IO
Imports Bridalio.Progstudio
Imports Bridalio.Shared

Namespace WindowTitles
    Friend Class WindowTitleCommand
        Inherits BxAbstractProgStudioCommand

        Private Shared _instance As WindowTitleCommand

        ''' <summary>
        ''' The ide argument is used only on the first call.
        ''' </summary>
        Public Shared Function GetInstance(ByVal ide As BxProgStudio) As WindowTitleCommand
            If _instance Is Nothing Then
                _instance = New WindowTitleCommand(ide)
            End If
            Return _instance
        End Function

        Public Overrides Sub Execute()
            Dim editor As IEditor = ProgStudio.EditorInfo.ActiveEditor
            If (Not editor Is Nothing) Then
                ' Only the file name is shown, so "C:\p\main.c" becomes "main.c".
                ProgStudio.Text = Path.GetFileName(editor.FileName)
            Else
                ' With no active editor, the title is empty.
                ProgStudio.Text = ""
            End If
        End Sub

        Private Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.SandDockManager1.ActiveTabbedDocumentChanged, AddressOf OnExecute
        End Sub
    End Class

End Namespace
