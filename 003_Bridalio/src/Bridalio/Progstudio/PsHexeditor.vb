Imports System.IO
Imports Bridalio.Shared
Imports Bridalio.Windows.Forms


Namespace Bridalio.Progstudio

Public Class PsHexeditor
    Inherits BxHexeditorControl

    ''' <summary>
    ''' Only acts when hosted directly in a BxProgStudio window; the selected bytes go there with
    ''' the file name changed to .asm.
    ''' </summary>
    Private Sub OnDisassemblerButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DisassemblerButtonClicked
        Dim ide As BxProgStudio = TryCast(Me.TopLevelControl, BxProgStudio)

        If ide Is Nothing = False Then
            Dim filename As String = Path.GetFileName(Me.FileName)
            filename = Path.ChangeExtension(filename, ".asm")
            ide.Disassemble(Me.Editor.SelectionManager.SelectedBytes(), filename)
        End If

    End Sub

End Class

End Namespace
