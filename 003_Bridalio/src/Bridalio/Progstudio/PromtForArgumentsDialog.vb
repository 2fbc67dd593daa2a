Imports ToolLauncher

Namespace Bridalio.Progstudio
Public Class PromtForArgumentsDialog

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub New(ByVal ps As BxProgStudio, ByVal command As String, ByVal initalizeArguments As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        MainProgStudio = ps
        ' Only a command holding a backslash is treated as a path and quoted, so a path with
        ' spaces stays one token; command must not be Nothing.
        If command.Contains("\") Then
            command = String.Format("""{0}""", command)
        End If
        ' Set mCommand before ArgumentTextBox.Text, because that assignment raises TextChanged,
        ' which builds the preview from mCommand.
        mCommand = command

        'Der gespeicherte Wert für die Argumente anzeigen
        ArgumentTextBox.Text = initalizeArguments

        ' Prebiew zusammenbauen
        CreateProbiewCommandLine()
    End Sub

    Private Sub Arguments_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ArgumentTextBox.TextChanged

        CreateProbiewCommandLine()
    End Sub

    'Preview erstellen und anzeigen
    Private Sub CreateProbiewCommandLine()
        ' Example: C:\Tools\flash.exe with arguments -v shows as "C:\Tools\flash.exe" -v.
        CommandLinePreviewTextbox.Text = String.Format("{0} {1}", mCommand, ExternalToolMenuItem.ExpandMacros(MainProgStudio, ArgumentTextBox.Text))
    End Sub

    Private Sub ShortCutArguments_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortcutsArgumentsButton.Click
        ' Opens the menu at the button's right edge, level with its top.
        ExternalArgumentMenu.Show(ShortcutsArgumentsButton, ShortcutsArgumentsButton.Width, 0)
    End Sub
    Private Sub ShortcutItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
     InsertElementPathButton.Click, CurrentLineToolStripMenuItem.Click, CurrentColumnToolStripMenuItem.Click, _
     TargetPathToolStripMenuItem.Click, TargetExtentionToolStripMenuItem.Click, TargetDirectoryToolStripMenuItem.Click, _
     TargetNameToolStripMenuItem.Click, _
     SystemDirectoryToolStripMenuItem.Click, SystemFileNameToolStripMenuItem.Click, ProjectFileNameToolStripMenuItem.Click, _
     ProjectDirectoryToolStripMenuItem.Click, CurrentTextToolStripMenuItem.Click, ElementFolderToolStripMenuItem.Click, _
     ItemFileNameToolStripMenuItem.Click, ItemExtentionToolStripMenuItem.Click

        Dim item As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)

        If (item IsNot Nothing) AndAlso (item.Tag IsNot Nothing) Then
            ' SelectedText replaces the selection or inserts at the caret, and the resulting
            ' TextChanged refreshes the preview.
            ArgumentTextBox.SelectedText = CStr(item.Tag)
        End If

    End Sub 'ShortcutItemClick


    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OkButton.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyCancelButton.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub


#Region " private members "
    Private MainProgStudio As BxProgStudio
    Private mCommand As String
#End Region

End Class
End Namespace
