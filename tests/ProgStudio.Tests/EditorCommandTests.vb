Imports System.IO
Imports System.Reflection
Imports Bridalio.Progstudio
Imports TD.SandDock
Imports WeifenLuo.WinFormsUI.Docking
Imports Xunit

''' <summary>
''' Source files in the IDE's main window, through the window's menus, tool bar, tab context menu
''' and dialogs as the window joins them.
''' </summary>
Public Class EditorCommandTests
    Implements IClassFixture(Of MainWindow), IDisposable

    Private ReadOnly ide As BxProgStudio
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "EditorCommandTests_" & Guid.NewGuid().ToString("N"))

    Public Sub New(ByVal fixture As MainWindow)
        ide = fixture.Window
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ide.Commands.GetCommand(PsCommands.CloseAllDocuments).Execute()
        Application.DoEvents()
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>Opens a new source file as the File menu opens it.</summary>
    Private Function Open(ByVal name As String) As BxSourceEditor
        Dim file As String = Path.Combine(folder, name)
        IO.File.WriteAllText(file, "main: mov a,#1" & vbCrLf & "  nop" & vbCrLf & "  ret" & vbCrLf)
        ide.Projectmanager1.OpenFile(file, WindowOpenMethod.OnScreenActivate)
        Application.DoEvents()
        Return ide.EditorInfo.ActiveSourceEditor
    End Function

    <Fact>
    Public Sub FileCommandsFollowTheActiveDocumentAndItsModifiedMark()
        ide.Commands.GetCommand(PsCommands.CloseAllDocuments).Execute()
        Application.DoEvents()
        Dim fileCommands As TD.SandBar.ToolbarItemBase() = {ide.BtnSave, ide.SpeedBtnSave, ide.BtnSaveAs, ide.BtnSaveAll, ide.BtnClose, ide.BtnPrint, ide.BtnPrintPreview}
        Assert.All(fileCommands, Sub(item) Assert.False(item.Enabled, item.Text))

        Dim editor As BxSourceEditor = Open("a.a51")
        Assert.True(ide.BtnSaveAs.Enabled AndAlso ide.BtnClose.Enabled AndAlso ide.BtnPrint.Enabled)
        Assert.False(ide.BtnSave.Enabled)
        editor.SelectText(0, 0)
        editor.SelectedText = ";"
        Assert.True(ide.BtnSave.Enabled AndAlso ide.SpeedBtnSave.Enabled AndAlso ide.BtnSaveAll.Enabled)

        ' The File menu, as it opens, takes the enables of the window's state.
        ide.BtnSave.Enabled = False
        Threading.Thread.Sleep(150)
        Dim fileMenu As ToolStripMenuItem = ide.MenuBar1.Controls.OfType(Of ToolStrip)().Single().Items.OfType(Of ToolStripMenuItem)().First(Function(item) item.Text = ide.BtnFile.Text)
        fileMenu.ShowDropDown()
        fileMenu.HideDropDown()
        Assert.True(ide.BtnSave.Enabled)
    End Sub

    <Fact>
    Public Sub RightClickOnADocumentTabOffersToCloseIt()
        Dim first As BxSourceEditor = Open("a.a51")
        Dim second As BxSourceEditor = Open("b.a51")
        Dim tab As TabbedDocument = ide.GetTabbedDocumentByPath(first.FileName)
        DirectCast(tab, IDockContent).DockHandler.TabPageContextMenuStrip.Show(ide, Point.Empty)
        Application.DoEvents()

        Dim strip As ContextMenuStrip = DirectCast(GetType(TD.SandBar.TopLevelMenuItemBase).GetField("ContextStrip", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(ide.ContextMenuTabbedDocuments), ContextMenuStrip)
        Assert.True(strip IsNot Nothing AndAlso strip.Visible)
        strip.Close()
        ' The menu acts on the tab that was clicked.
        Assert.Same(tab, ide.SandDockManager1.ActiveTabbedDocument)
        ide.CloseTabbedDocumentButton.PerformActivate()
        Application.DoEvents()
        Assert.Equal(New Bridalio.Shared.IEditor() {second}, ide.EditorInfo.Editors.ToArray())
    End Sub

    <Fact>
    Public Sub SplitHorizontalGivesTheSecondViewTheLowerHalf()
        Dim editor As BxSourceEditor = Open("a.a51")
        ide.BtnSplitHorizontal.PerformActivate()
        Application.DoEvents()
        Dim second As ActiproSoftware.SyntaxEditor.SyntaxEditor = editor.Controls.OfType(Of ActiproSoftware.SyntaxEditor.SyntaxEditor)().Single(Function(view) view IsNot editor.SyntaxEditor1)
        Assert.True(second.Height > editor.Height \ 4, second.Height & " of " & editor.Height)
        ide.BtnSplitHorizontal.PerformActivate()
        Assert.Equal(0, editor.HorizontalSplitPosition)
    End Sub

    <Fact>
    Public Sub ReportBugDialogClosesOnCancel()
        ide.BtnReportBug.PerformActivate()
        Application.DoEvents()
        Dim dialog As Bridalio.Windows.Forms.BxBugReportDialog = Application.OpenForms.OfType(Of Bridalio.Windows.Forms.BxBugReportDialog)().Single()
        Assert.True(dialog.Visible)
        dialog.CancelButton.PerformClick()
        Application.DoEvents()
        Assert.True(dialog.IsDisposed)
        Assert.Empty(Application.OpenForms.OfType(Of Bridalio.Windows.Forms.BxBugReportDialog)())
    End Sub

End Class
