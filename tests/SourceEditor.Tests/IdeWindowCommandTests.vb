Imports System.IO
Imports System.Reflection
Imports Bridalio.Progstudio
Imports Bridalio.Shared
Imports TD.SandDock
Imports Xunit

''' <summary>
''' Source files in the IDE's main window through the window's File menu, tool bar, tab context
''' menu, Window menu and Help menu, as the window joins them.
''' </summary>
Partial Public Class IdeEditorCommandTests

    <Fact>
    Public Sub FileCommandsFollowTheActiveDocumentAndItsModifiedMark()
        WithIde(Sub(ide, folder)
                    ' At the start no document is open.
                    Dim fileCommands As TD.SandBar.ToolbarItemBase() = {ide.BtnSave, ide.SpeedBtnSave, ide.BtnSaveAs, ide.BtnSaveAll, ide.BtnClose, ide.BtnPrint, ide.BtnPrintPreview}
                    Assert.All(fileCommands, Sub(item) Assert.False(item.Enabled, item.Text))

                    Dim editor As BxSourceEditor = DirectCast(Open(ide, Path.Combine(folder, "a.a51"), Source), BxSourceEditor)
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
                End Sub)
    End Sub

    <Fact>
    Public Sub RightClickOnADocumentTabOffersToCloseIt()
        WithIde(Sub(ide, folder)
                    Dim first As IEditor = Open(ide, Path.Combine(folder, "a.a51"), Source)
                    Dim second As IEditor = Open(ide, Path.Combine(folder, "b.a51"), Source)
                    Dim tab As TabbedDocument = ide.GetTabbedDocumentByPath(first.FileName)
                    DirectCast(tab, WeifenLuo.WinFormsUI.Docking.IDockContent).DockHandler.TabPageContextMenuStrip.Show(ide, Point.Empty)
                    Application.DoEvents()

                    Dim strip As ContextMenuStrip = DirectCast(GetType(TD.SandBar.TopLevelMenuItemBase).GetField("ContextStrip", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(ide.ContextMenuTabbedDocuments), ContextMenuStrip)
                    Assert.True(strip IsNot Nothing AndAlso strip.Visible)
                    strip.Close()
                    ' The menu acts on the tab that was clicked.
                    Assert.Same(tab, ide.SandDockManager1.ActiveTabbedDocument)
                    ide.CloseTabbedDocumentButton.PerformActivate()
                    Application.DoEvents()
                    Assert.Equal(New IEditor() {second}, ide.EditorInfo.Editors.ToArray())
                End Sub)
    End Sub

    <Fact>
    Public Sub SplitHorizontalGivesTheSecondViewTheLowerHalf()
        WithIde(Sub(ide, folder)
                    Dim editor As BxSourceEditor = DirectCast(Open(ide, Path.Combine(folder, "a.a51"), Source), BxSourceEditor)
                    ide.BtnSplitHorizontal.PerformActivate()
                    Application.DoEvents()
                    Dim second As ActiproSoftware.SyntaxEditor.SyntaxEditor = editor.Controls.OfType(Of ActiproSoftware.SyntaxEditor.SyntaxEditor)().Single(Function(view) view IsNot editor.SyntaxEditor1)
                    Assert.True(second.Height > editor.Height \ 4, second.Height & " of " & editor.Height)
                    ide.BtnSplitHorizontal.PerformActivate()
                    Assert.Equal(0, editor.HorizontalSplitPosition)
                End Sub)
    End Sub

    <Fact>
    Public Sub ReportBugDialogClosesOnCancel()
        WithIde(Sub(ide, folder)
                    ide.BtnReportBug.PerformActivate()
                    Application.DoEvents()
                    Dim dialog As Bridalio.Windows.Forms.BxBugReportDialog = Application.OpenForms.OfType(Of Bridalio.Windows.Forms.BxBugReportDialog)().Single()
                    Assert.True(dialog.Visible)
                    dialog.CancelButton.PerformClick()
                    Application.DoEvents()
                    Assert.True(dialog.IsDisposed)
                    Assert.Empty(Application.OpenForms.OfType(Of Bridalio.Windows.Forms.BxBugReportDialog)())
                End Sub)
    End Sub

    <Fact>
    Public Sub DeleteKeyRemovesTheSelectionOrTheCharacterAfterTheCaret()
        WithIde(Sub(ide, folder)
                    Dim editor As BxSourceEditor = DirectCast(Open(ide, Path.Combine(folder, "a.a51"), "CSEG" & vbLf & "main: mov a,#1" & vbLf), BxSourceEditor)
                    Dim box As RichTextBox = SourceEditorTests.Shown(editor)
                    Dim key As Message = Message.Create(box.Handle, &H100, New IntPtr(Keys.Delete), IntPtr.Zero)
                    editor.SelectText(0, 0)
                    box.PreProcessMessage(key)
                    Assert.Equal("SEG" & vbLf & "main: mov a,#1" & vbLf, editor.Text)
                    editor.SelectText(4, 6)
                    box.PreProcessMessage(key)
                    Assert.Equal("SEG" & vbLf & "mov a,#1" & vbLf, editor.Text)
                End Sub)
    End Sub

    <Fact>
    Public Sub ClickPastTheEndOfALinePutsTheCaretAtThatLinesEnd()
        WithIde(Sub(ide, folder)
                    Dim editor As BxSourceEditor = DirectCast(Open(ide, Path.Combine(folder, "a.a51"), "CSEG" & vbLf & "main: mov a,#1" & vbLf & "  nop" & vbLf), BxSourceEditor)
                    Dim box As RichTextBox = SourceEditorTests.Shown(editor)
                    Dim click As New MouseEventArgs(MouseButtons.Left, 1, box.ClientSize.Width - 10, box.GetPositionFromCharIndex(5).Y + 2, 0)
                    For Each handler As String In {"OnMouseDown", "OnMouseUp"}
                        GetType(Control).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, New Object() {click})
                    Next
                    Assert.Equal(1L, editor.Line)
                    Assert.Equal(19, editor.SyntaxEditor1.Caret.Offset)
                End Sub)
    End Sub

End Class
