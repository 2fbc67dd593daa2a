Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports Bridalio.Windows.Forms
Imports ToolLauncher

Namespace Bridalio.Progstudio
''' <summary>
''' Edits the external tool list from the settings in a ListBox. Changes are made on the list items
''' and written back to the settings only by OK or Apply.
''' </summary>
Public Class BxExternalToolsDialog : Inherits BxForm

    ''' <summary>
    ''' The list is loaded here, so it runs before the BxProgStudio constructor has set _ps.
    ''' </summary>
    Sub New()
        MyBase.New()
        InitializeComponent()
        UpdateEntryList()
    End Sub
    Sub New(ByVal ps As BxProgStudio)
        Me.New()
        _ps = ps
        ' The owner keeps this dialog above the main window.
        Me.Owner = ps
    End Sub
    Public Sub UpdateEntryList()
        ListBox1.Items.Clear()
        Dim etTable() As String = Bridalio.Software.Settings.ProgStudio.ExternalTools
        ' A stored array holding one empty string counts as no entries, the same as an empty
        ' array.
        If etTable.Length > 0 AndAlso Not (etTable.Length = 1 AndAlso etTable(0).Length = 0) Then
            For Each s As String In etTable
                Me.ListBox1.Items.Add(New ExternalToolMenuItem(Nothing, s))
            Next
            ' Selecting index 0 raises SelectedIndexChanged, which fills the edit fields from the
            ' first tool.
            If Me.ListBox1.Items.Count > 0 Then Me.ListBox1.SelectedIndex = 0
        End If
        ' With an empty list no selection event fires, so the buttons are set here directly.
        UpdateApplicationList()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The result is set before Close so a modal caller sees OK.
        DialogResult = DialogResult.OK
        Dim items As New List(Of String)
        If ListBox1.Items.Count > 0 Then
            ' The list order becomes the saved order, and the whole stored array is replaced.
            For Each o As Object In ListBox1.Items
                Dim proj As ExternalToolMenuItem = TryCast(o, ExternalToolMenuItem)
                If proj IsNot Nothing Then items.Add(proj.Serialize())
            Next
        End If
        Bridalio.Software.Settings.ProgStudio.ExternalTools = items.ToArray()
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyCancelButton.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns Nothing when no entry is selected.
    ''' </summary>
    Private Function GetCurrentApplicationTool() As ExternalToolMenuItem
        If ListBox1.SelectedIndex >= 0 Then
            Return DirectCast(ListBox1.Items(ListBox1.SelectedIndex), ExternalToolMenuItem)
        End If
        Return Nothing
    End Function

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ' The buttons are refreshed first, whether or not a tool is selected.
        UpdateApplicationList()
        Dim tool As ExternalToolMenuItem = GetCurrentApplicationTool()
        If tool IsNot Nothing Then
            TitleTextbox.Text = tool.Text
            CommandTextbox.Text = tool.ExecutablePath
            ArgumentsTextbox.Text = tool.Arguments
            WorkingDirectoryTextbox.Text = tool.WorkingDirectory
            UseOutputWindowCheckbox.Checked = tool.CaptureOutput
            ' UseUnicodeCheckbox holds the tool's SaveBeforeRun value.
            UseUnicodeCheckbox.Checked = tool.SaveBeforeRun
            PromptForArgumentsCheckbox.Checked = tool.PromptForArguments
            CloseOnExitCheckbox.Checked = tool.CloseOnExit
            ' The option checkboxes start disabled in the designer and are enabled only while a
            ' tool is selected.
            For Each c As Control In Panel2.Controls
                c.Enabled = True
            Next
            ' The second option can only be changed while output capture is on.
            UseUnicodeCheckbox.Enabled = UseOutputWindowCheckbox.Checked
        Else
            TitleTextbox.Text = String.Empty
            CommandTextbox.Text = String.Empty
            ArgumentsTextbox.Text = String.Empty
            WorkingDirectoryTextbox.Text = String.Empty
            UseOutputWindowCheckbox.Checked = False
            UseUnicodeCheckbox.Checked = False
            PromptForArgumentsCheckbox.Checked = False
            CloseOnExitCheckbox.Checked = False
            For Each c As Control In Panel2.Controls
                c.Enabled = False
            Next
        End If
    End Sub

    Private Sub UpdateApplicationList()
        ' The list is capped at 20 entries; at 20 the Add button is disabled.
        AddButton.Enabled = (ListBox1.Items.Count < 20)
        DeleteButton.Enabled = (ListBox1.Items.Count > 0) AndAlso (ListBox1.SelectedIndex >= 0)
        MoveUpButton.Enabled = ListBox1.SelectedIndex > 0
        MoveDownButton.Enabled = ListBox1.SelectedIndex < ListBox1.Items.Count - 1
        Panel1.Enabled = ListBox1.SelectedIndex >= 0
    End Sub

    Private Sub AddButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddButton.Click
        Dim it As  _
            New ExternalToolMenuItem(_ps, String.Empty, String.Empty, String.Empty, String.Empty, False, False, False, False)
        ' This picks a title no other entry has, ignoring case. If "<Neuer Extener Aufruf %1>" and
        ' "<Neuer Extener Aufruf 0" both exist, the result is "<Neuer Extener Aufruf 1".
        Dim itemText As String = "<Neuer Extener Aufruf %1>"
        Dim c As Integer
        Dim Exists As Boolean
        Do
            Exists = False
            Dim i As Integer = 0
            While Not Exists AndAlso (i < ListBox1.Items.Count)
                Dim t As ExternalToolMenuItem = TryCast(ListBox1.Items(i), ExternalToolMenuItem)
                If t IsNot Nothing AndAlso t.Text.Equals(itemText, StringComparison.InvariantCultureIgnoreCase) Then
                    Exists = True
                    itemText = "<Neuer Extener Aufruf " & CStr(c)
                    c += 1
                End If
                i += 1
            End While
        Loop Until Not Exists
        it.Text = itemText
        ' The new entry goes right after the selected one, or at the end when nothing is selected.
        If ListBox1.SelectedIndex >= 0 Then
            ListBox1.Items.Insert(ListBox1.SelectedIndex + 1, it)
        Else
            ListBox1.Items.Add(it)
        End If
        ' Selecting the new item loads its empty fields and updates the buttons.
        ListBox1.SelectedItem = it
    End Sub


    Private Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        ListBox1.BeginUpdate()
        Dim index As Integer = ListBox1.SelectedIndex
        ' Requires a selection, because RemoveAt(-1) throws. The Delete button is enabled only
        ' when an entry is selected.
        ListBox1.Items.RemoveAt(index)
        If ListBox1.Items.Count > 0 Then
            ' Keeps the same position or moves to the new last entry. For example, deleting index
            ' 4 of 5 entries selects index 3.
            ListBox1.SelectedIndex = Math.Min(ListBox1.Items.Count - 1, index)
        End If
        ListBox1.EndUpdate()
    End Sub

    Private Sub MoveUpButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveUpButton.Click
        ' Requires SelectedIndex > 0. The entry above is removed and put back below. For example,
        ' [A,B,C] with B selected becomes [B,A,C] with index 0 selected.
        Dim o As Object = ListBox1.Items(ListBox1.SelectedIndex - 1)
        Dim i As Integer = ListBox1.SelectedIndex
        ListBox1.BeginUpdate()
        ListBox1.Items.RemoveAt(i - 1)
        ListBox1.Items.Insert(i, o)
        ListBox1.SelectedIndex = i - 1
        ListBox1.EndUpdate()
        UpdateApplicationList()
    End Sub

    Private Sub MoveDownButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveDownButton.Click
        ' Requires an entry below the selected one. For example, [A,B,C] with A selected becomes
        ' [B,A,C] with index 1 selected.
        Dim o As Object = ListBox1.Items(ListBox1.SelectedIndex + 1)
        Dim i As Integer = ListBox1.SelectedIndex
        ListBox1.BeginUpdate()
        ListBox1.Items.RemoveAt(i + 1)
        ListBox1.Items.Insert(i, o)
        ListBox1.SelectedIndex = i + 1
        ListBox1.EndUpdate()
        UpdateApplicationList()
    End Sub

    ''' <summary>
    ''' Text box edits reach the tool only when focus leaves the box.
    ''' </summary>
    Private Sub TitleTextbox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TitleTextbox.Validated
        Dim tool As ExternalToolMenuItem = GetCurrentApplicationTool()
        If tool IsNot Nothing Then tool.Text = TitleTextbox.Text
        ' The ListBox does not redraw an item whose display text changed, so the item is
        ' reinserted.
        RefreshListbox()
    End Sub

    Private Sub CommandTextbox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommandTextbox.Validated
        Dim tool As ExternalToolMenuItem = GetCurrentApplicationTool()
        If tool IsNot Nothing Then tool.ExecutablePath = CommandTextbox.Text
    End Sub

    Private Sub ArgumentsTextbox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ArgumentsTextbox.Validated
        Dim tool As ExternalToolMenuItem = GetCurrentApplicationTool()
        If tool IsNot Nothing Then tool.Arguments = ArgumentsTextbox.Text
    End Sub

    Private Sub WorkingDirectoryTextbox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles WorkingDirectoryTextbox.Validated
        Dim tool As ExternalToolMenuItem = GetCurrentApplicationTool()
        If tool IsNot Nothing Then tool.WorkingDirectory = WorkingDirectoryTextbox.Text
    End Sub

    Private Sub PromptForArgumentsCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PromptForArgumentsCheckbox.CheckedChanged
        Dim tool As ExternalToolMenuItem = GetCurrentApplicationTool()
        If tool IsNot Nothing Then tool.PromptForArguments = PromptForArgumentsCheckbox.Checked
    End Sub

    Private Sub UseOutputWindowCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UseOutputWindowCheckbox.CheckedChanged
        Dim tool As ExternalToolMenuItem = GetCurrentApplicationTool()
        If tool IsNot Nothing Then tool.CaptureOutput = UseOutputWindowCheckbox.Checked
        UseUnicodeCheckbox.Enabled = UseOutputWindowCheckbox.Checked
    End Sub

    Private Sub UseUnicodeCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UseUnicodeCheckbox.CheckedChanged
        Dim tool As ExternalToolMenuItem = GetCurrentApplicationTool()
        If tool IsNot Nothing Then tool.SaveBeforeRun = UseUnicodeCheckbox.Checked
    End Sub

    Private Sub CloseOnExitCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseOnExitCheckbox.CheckedChanged
        Dim tool As ExternalToolMenuItem = GetCurrentApplicationTool()
        If tool IsNot Nothing Then tool.CloseOnExit = CloseOnExitCheckbox.Checked
    End Sub

    Public Sub RefreshListbox()
        With ListBox1
            If .SelectedIndex < 0 Then Exit Sub
            Dim i As Integer = .SelectedIndex
            .BeginUpdate()
            Dim o As Object = .Items(i)
            .Items.RemoveAt(i)
            .Items.Insert(i, o)
            ' Reselecting keeps the edit fields bound to the same tool.
            .SelectedIndex = i
            .EndUpdate()
        End With
    End Sub

    Private Sub BrowseForFile(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrowseForFileButton.Click
        Using dlg As New OpenFileDialog()
            dlg.Filter = "Exe Dateien(*.exe)|*.exe"
            If dlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                CommandTextbox.Text = dlg.FileName
                ' Setting Text in code does not raise Validated, so the handler is called directly
                ' to store the path.
                CommandTextbox_Validated(Me, e)
            End If
        End Using
    End Sub

    Private Sub ShortcutsArgument(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortcutsArgumentsButton.Click
        ' The menu opens at the right edge of the button.
        ExternalArgumentMenu.Show(ShortcutsArgumentsButton, ShortcutsArgumentsButton.Width, 0)
    End Sub

    Private Sub CommandMenuClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles InsertElementPathButton.Click, _
                                                                                                ElementFolderToolStripMenuItem.Click, _
                                                                                                ItemFileNameToolStripMenuItem.Click, _
                                                                                                ItemExtentionToolStripMenuItem.Click, _
                                                                                                SystemDirectoryToolStripMenuItem.Click, _
                                                                                                SystemFileNameToolStripMenuItem.Click, _
                                                                                                ProjectDirectoryToolStripMenuItem.Click, _
                                                                                                ProjectFileNameToolStripMenuItem.Click, _
                                                                                                TargetDirectoryToolStripMenuItem.Click, _
                                                                                                TargetExtentionToolStripMenuItem.Click, _
                                                                                                TargetNameToolStripMenuItem.Click, _
                                                                                                TargetPathToolStripMenuItem.Click, _
                                                                                                CurrentColumnToolStripMenuItem.Click, _
                                                                                                CurrentLineToolStripMenuItem.Click, _
                                                                                                CurrentTextToolStripMenuItem.Click
        Dim Item As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        ' The Tag holds the placeholder token. It replaces the selected text or is inserted at the
        ' caret.
        ArgumentsTextbox.SelectedText = CStr(Item.Tag)
        ' The handler is called directly because inserting text does not raise Validated.
        ArgumentsTextbox_Validated(Me, e)
    End Sub

    Private Sub ShortcutsWorkingDir(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortcutsWorkingDirButton.Click
        WorkingDirMenu.Show(ShortcutsWorkingDirButton, ShortcutsWorkingDirButton.Width, 0)
    End Sub

    Private Sub WorkingDirMenu_ItemClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem17.Click, ToolStripMenuItem15.Click, ToolStripMenuItem12.Click, ToolStripMenuItem5.Click
        Dim Item As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        WorkingDirectoryTextbox.SelectedText = CStr(Item.Tag)
        ' The handler is called directly because inserting text does not raise Validated.
        WorkingDirectoryTextbox_Validated(Me, e)
    End Sub

    Private Sub HelpBtnClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ' Cancelling stops the standard help cursor mode. This needs _ps, so the dialog must be
        ' built with the BxProgStudio constructor.
        e.Cancel = True
        _ps.Commands(PsCommands.OpenHelp).Execute()
    End Sub

    Private Sub Help_Click(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        hlpevent.Handled = True
        If _ps IsNot Nothing Then _ps.Commands(PsCommands.OpenHelp).Execute()
    End Sub

    ''' <summary>
    ''' Saves the list like OK but leaves the dialog open and its result unchanged.
    ''' </summary>
    Private Sub ApplyButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        Dim items As New List(Of String)
        If ListBox1.Items.Count > 0 Then
            For Each o As Object In ListBox1.Items
                Dim proj As ExternalToolMenuItem = TryCast(o, ExternalToolMenuItem)
                If proj IsNot Nothing Then items.Add(proj.Serialize())
            Next
        End If
        Bridalio.Software.Settings.ProgStudio.ExternalTools = items.ToArray()
    End Sub
End Class
End Namespace
