Imports System.IO
Imports Bridalio.Progstudio
Imports Bridalio.Shared
Imports Bridalio.Software
Imports TD.SandDock
Imports Xunit

' WinForms under Mono is not safe across threads: the test classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Source files in the IDE's main window: opened as the File menu opens them (the project
''' manager's OpenFile), edited, searched, saved and closed through the main window's menu and
''' tool bar items and commands.
''' </summary>
Public Class IdeEditorCommandTests

    Private Const Source As String =
        "DSEG AT 30h" & vbCrLf &
        "v: DS 1" & vbCrLf &
        "CSEG" & vbCrLf &
        "main: mov a,#1" & vbCrLf &
        "  nop" & vbCrLf &
        "  ret" & vbCrLf

    ''' <summary>
    ''' Starts the main window as a first start within the trial does, runs test with a folder for
    ''' its files, then closes every document (no save question) and the window.
    ''' </summary>
    Private Shared Sub WithIde(ByVal test As Action(Of BxProgStudio, String))
        Dim folder As String = Path.Combine(Path.GetTempPath(), "IdeEditorCommandTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Settings.ProgStudio.Surface.DockingLayout = ""
        Settings.ProgStudio.Surface.LastWindowBounds = Rectangle.Empty
        Settings.ProgStudio.Statistics.FirstProgramStart = Now
        Settings.ProgStudio.Statistics.LastProgramStart = Now.AddMinutes(-1)
        Dim failure As Exception = Nothing
        Try
            Using ide As New BxProgStudio()
                AddHandler ide.Shown, Sub()
                                          Try
                                              Application.DoEvents()
                                              test(ide, folder)
                                          Catch ex As Exception
                                              failure = ex
                                          End Try
                                          ide.Commands.GetCommand(PsCommands.CloseAllDocuments).Execute()
                                          ide.Close()
                                      End Sub
                Application.Run(ide)
            End Using
        Finally
            Directory.Delete(folder, True)
        End Try
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Private Shared Function Open(ByVal ide As BxProgStudio, ByVal path As String, ByVal content As String) As IEditor
        File.WriteAllText(path, content)
        ide.Projectmanager1.OpenFile(path, WindowOpenMethod.OnScreenActivate)
        Application.DoEvents()
        Return ide.EditorInfo.ActiveEditor
    End Function

    Private Shared Function Shown(ByVal editor As BxSourceEditor) As String
        Return SourceEditorTests.Shown(editor).Text
    End Function

    <Fact>
    Public Sub FilesOpenInTheEditorOfTheirKindAndOnceOnly()
        WithIde(Sub(ide, folder)
                    Dim asm As IEditor = Open(ide, Path.Combine(folder, "main.a51"), Source)
                    Assert.IsType(Of BxSourceEditor)(asm)
                    Assert.Equal("main.a51", ide.GetTabbedDocumentByPath(asm.FileName).TabText)
                    Assert.StartsWith("DSEG AT 30h ..." & vbLf, Shown(DirectCast(asm, BxSourceEditor)))

                    Dim text As IEditor = Open(ide, Path.Combine(folder, "notes.txt"), "notes")
                    Assert.IsType(Of Bridalio.Windows.Forms.BxRichtexteditor)(text)
                    Dim include As IEditor = Open(ide, Path.Combine(folder, "defs.inc"), "X EQU 1")
                    Assert.Equal("X EQU 1", Shown(Assert.IsType(Of BxSourceEditor)(include)))

                    ide.Projectmanager1.OpenFile(asm.FileName, WindowOpenMethod.OnScreenActivate)
                    Application.DoEvents()
                    Assert.Same(asm, ide.EditorInfo.ActiveEditor)
                    Assert.Equal(3, ide.EditorInfo.Editors.Count)
                End Sub)
    End Sub

    <Fact>
    Public Sub TheEditMenuReachesTheSourceEditorWhoseTextHasTheFocus()
        WithIde(Sub(ide, folder)
                    Dim editor As BxSourceEditor = DirectCast(Open(ide, Path.Combine(folder, "main.a51"), Source), BxSourceEditor)
                    SourceEditorTests.Shown(editor).Focus()
                    Application.DoEvents()
                    ' The control the Edit menu acts on: the innermost active control of the window.
                    Dim active As Control = ide.ActiveControl
                    Do While TypeOf active Is ContainerControl AndAlso DirectCast(active, ContainerControl).ActiveControl IsNot Nothing
                        active = DirectCast(active, ContainerControl).ActiveControl
                    Loop
                    Assert.Same(editor.SyntaxEditor1, active)
                    SharedMenuFunctions.DoClipboardAction(active, EditAction.SelectAll)
                    Assert.Equal(editor.Text, editor.SelectedText)
                End Sub)
    End Sub

    <Fact>
    Public Sub EditToolbarAndOutliningMenuWorkOnTheActiveEditor()
        WithIde(Sub(ide, folder)
                    Dim editor As BxSourceEditor = DirectCast(Open(ide, Path.Combine(folder, "main.a51"), Source), BxSourceEditor)
                    editor.SelectText(editor.Text.IndexOf("nop"), 0)
                    ide.BtnComment.PerformActivate()
                    Assert.Contains(vbLf & ";  nop" & vbLf, editor.Text)
                    ide.BtnUncomment.PerformActivate()
                    Assert.Contains(vbLf & "  nop" & vbLf, editor.Text)
                    Settings.ProgStudio.SourceEditor.ConvertTabsToWhitespace = False
                    ide.BtnIndent.PerformActivate()
                    Assert.Contains(vbLf & vbTab & "  nop" & vbLf, editor.Text)
                    ide.BtnDedent.PerformActivate()
                    Assert.Contains(vbLf & "  nop" & vbLf, editor.Text)

                    ide.CollapseAllOutlineingButton.PerformActivate()
                    Assert.Equal("DSEG AT 30h ..." & vbLf & "main: mov a,#1 ..." & vbLf, Shown(editor))
                    ide.ExpandAllOutliningButton.PerformActivate()
                    Assert.Equal(editor.Text, Shown(editor))
                    Settings.Load()
                End Sub)
    End Sub

    <Fact>
    Public Sub FindNextSelectsTheNextMatchInTheActiveEditor()
        WithIde(Sub(ide, folder)
                    Dim editor As BxSourceEditor = DirectCast(Open(ide, Path.Combine(folder, "main.a51"), Source), BxSourceEditor)
                    ide.SearchDialog.SearchText = "RET"
                    ide.SearchDialog.SearchLocation.SetAvailableSearchLocations(SearchLocations.File)
                    editor.SelectText(0, 0)
                    ide.BtnFindNext.PerformActivate()
                    Assert.Equal("ret", editor.SelectedText)
                    Assert.Equal(CLng(editor.Text.IndexOf("ret")), editor.Offset)
                End Sub)
    End Sub

    <Fact>
    Public Sub SaveAndSaveAllWriteTheFilesAndClearTheModifiedMark()
        WithIde(Sub(ide, folder)
                    Dim first As BxSourceEditor = DirectCast(Open(ide, Path.Combine(folder, "a.a51"), Source), BxSourceEditor)
                    Dim second As BxSourceEditor = DirectCast(Open(ide, Path.Combine(folder, "b.a51"), Source), BxSourceEditor)
                    Dim tab As TabbedDocument = ide.GetTabbedDocumentByPath(second.FileName)
                    second.SelectText(0, 0)
                    second.SelectedText = ";"
                    Assert.Equal("b.a51*", tab.TabText)
                    ide.BtnSave.PerformActivate()
                    Assert.Equal("b.a51", tab.TabText)
                    Assert.Equal(";" & Source, File.ReadAllText(second.FileName))

                    first.SelectText(0, 0)
                    first.SelectedText = ";"
                    second.SelectedText = ";"
                    ide.BtnSaveAll.PerformActivate()
                    Assert.False(first.IsModified)
                    Assert.False(second.IsModified)
                    Assert.Equal(";" & Source, File.ReadAllText(first.FileName))
                    Assert.Equal(";;" & Source, File.ReadAllText(second.FileName))
                End Sub)
    End Sub

    <Fact>
    Public Sub CloseClosesTheActiveTabAndCloseAllEveryOther()
        WithIde(Sub(ide, folder)
                    Open(ide, Path.Combine(folder, "a.a51"), Source)
                    Open(ide, Path.Combine(folder, "b.txt"), "b")
                    Dim last As IEditor = Open(ide, Path.Combine(folder, "c.a51"), Source)
                    ide.BtnClose.PerformActivate()
                    Application.DoEvents()
                    Assert.Equal(2, ide.EditorInfo.Editors.Count)
                    Assert.DoesNotContain(last, ide.EditorInfo.Editors)
                    ide.Commands.GetCommand(PsCommands.CloseAllDocuments).Execute()
                    Application.DoEvents()
                    Assert.Empty(ide.EditorInfo.Editors)
                End Sub)
    End Sub

End Class
