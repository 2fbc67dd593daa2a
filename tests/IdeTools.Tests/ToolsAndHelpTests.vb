Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Bridalio.Localizer
Imports Bridalio.Progstudio
Imports Bridalio.Software
Imports Bridalio.Windows.Forms
Imports Xunit

' The Extras and Help menus and the tool windows, in the IDE's main window.
<Collection("IDE")>
Public Class ToolsAndHelpTests
    Inherits IdeTest

    Private ReadOnly ide As BxProgStudio

    Public Sub New(window As IdeWindow)
        ide = window.Window
    End Sub

    ''' <summary>The options page of the given type, once the dialog has built its tree.</summary>
    Private Shared Function Page(Of T As Control)(dialog As ProgStudioOptionsDialog) As T
        Dim nodes As New Stack(Of TreeNode)(dialog.CategoryTreeview.Nodes.Cast(Of TreeNode)())
        While nodes.Count > 0
            Dim node As TreeNode = nodes.Pop()
            If TypeOf node.Tag Is T Then Return DirectCast(node.Tag, T)
            For Each child As TreeNode In node.Nodes
                nodes.Push(child)
            Next
        End While
        Return Nothing
    End Function

    <Fact>
    Public Sub OptionIsChangedSavedAndInForceAfterReload()
        Dim settingsFile As String = Path.Combine(New DirectoryInfo(Application.LocalUserAppDataPath).Parent.FullName, "settings.db3")
        RuntimeAccess.BxRuntimeAccess.SkipUserSettings = False
        Try
            File.Delete(settingsFile)
            Settings.Load()
            Assert.Equal(4, Settings.ProgStudio.SourceEditor.TabWidth)

            ' Extras > Options: the editor page's tab width set to 7, then OK.
            Using Answer(Of ProgStudioOptionsDialog)(Function(d) d.OKButton.Enabled,
                                                    Sub(d)
                                                        Page(Of TextEditorOptions)(d).NumericTabWidth.Value = 7
                                                        d.OKButton.PerformClick()
                                                    End Sub)
                ide.BtnOptions.PerformActivate()
            End Using
            Assert.Equal(7, Settings.ProgStudio.SourceEditor.TabWidth)

            ' The IDE saves its settings as it closes; the next start reads them.
            Settings.Save()
            Settings.Load()
            Assert.Equal(7, Settings.ProgStudio.SourceEditor.TabWidth)
            Dim shown As Decimal
            Using Answer(Of ProgStudioOptionsDialog)(Function(d) d.OKButton.Enabled,
                                                    Sub(d)
                                                        shown = Page(Of TextEditorOptions)(d).NumericTabWidth.Value
                                                        d.CancelButton.PerformClick()
                                                    End Sub)
                ide.BtnOptions.PerformActivate()
            End Using
            Assert.Equal(7D, shown)
        Finally
            RuntimeAccess.BxRuntimeAccess.SkipUserSettings = True
            Settings.Load()
            File.Delete(settingsFile)
        End Try
    End Sub

    <Fact>
    Public Sub DebuggerOptionsBoxesSaveTheSettingsTheirCaptionsName()
        Using page As New DebuggerOptions()
            Dim box As Func(Of Integer, BxCheckBox) = Function(id) page.Controls.OfType(Of BxCheckBox)().Single(Function(c) c.TextStringID = id)
            Try
                page.InitializeOptions()
                box(929).Checked = True    ' Enable "Edit" & "Continue" while debugging
                box(1131).Checked = False  ' Update editor lines of current program counter line
                box(1130).Checked = False  ' Update watch variables in watch windows
                page.ApplyChangedOptions()

                Assert.True(Settings.ProgStudio.Debugger.EditAndContinue)
                Assert.False(Settings.ProgStudio.Debugger.UpdateEditor)
                Assert.False(Settings.ProgStudio.Debugger.UpdateWatchlists)
            Finally
                Settings.Load()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ExternalToolRunsWithThePromptedArgument()
        Dim tool As New ToolLauncher.ExternalToolMenuItem(ide, "Echo", "/bin/echo", "stored-argument", "", True, False, True, False)
        Dim prompted As String = Nothing
        Using Answer(Of PromtForArgumentsDialog)(Function(d) True,
                                                Sub(d)
                                                    prompted = d.ArgumentTextBox.Text
                                                    d.ArgumentTextBox.Text = "prompted-argument"
                                                    d.OkButton.PerformClick()
                                                End Sub)
            tool.PerformActivate()
        End Using

        Assert.Equal("stored-argument", prompted)
        Assert.Contains(ide.OutputList.Lines, Function(l) l.Contains("prompted-argument"))
    End Sub

    <Fact>
    Public Sub BackgroundToolLeavesTheIdeFreeAndShowsItsOutputWhenItEnds()
        Dim tool As New ToolLauncher.ExternalToolMenuItem(ide, "Slow", "/bin/sh", "-c ""sleep 3; echo background-done""", "", True, False, False, True)
        Dim watch As System.Diagnostics.Stopwatch = System.Diagnostics.Stopwatch.StartNew()
        tool.PerformActivate()
        Dim returnedAfter As Long = watch.ElapsedMilliseconds

        Assert.True(returnedAfter < 2000, "the IDE waited " & returnedAfter & " ms for the tool")
        Assert.True(WaitFor(Function() ide.OutputList.Lines.Any(Function(l) l.Contains("background-done"))))
    End Sub

    <Fact>
    Public Sub ExternalToolThatSavesBeforeRunReadsTheEditorsChanges()
        Dim source As String = Path.Combine(NewFolder(), "main.a51")
        File.WriteAllText(source, "nop" & vbCrLf)
        ide.Projectmanager1.OpenFile(source, TD.SandDock.WindowOpenMethod.OnScreenActivate)
        Application.DoEvents()
        Dim editor As BxSourceEditor = DirectCast(ide.EditorInfo.ActiveEditor, BxSourceEditor)
        Try
            editor.SelectText(0, 0)
            editor.SelectedText = "unsaved-change "
            Dim tool As New ToolLauncher.ExternalToolMenuItem(ide, "Cat", "/bin/cat", source, "", True, True, False, False)
            tool.PerformActivate()

            Assert.Contains(ide.OutputList.Lines, Function(l) l.Contains("unsaved-change nop"))
            Assert.False(editor.IsModified)
        Finally
            ide.Commands.GetCommand(PsCommands.CloseAllDocuments).Execute()
        End Try
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersionAndThatTheLicenceServerRefusedTheActivation()
        Dim port As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim serverExe As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "LicenceServer", "bin", "Debug", "net48", "LicenceServer.exe"))
        Dim server As Process = Process.Start(New ProcessStartInfo("mono", """" & serverExe & """ " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Try
            Assert.True(WaitFor(Function() CanConnect(port)), "the licence server did not start")
            System.Environment.SetEnvironmentVariable(Registration.ServerEnvVar, "http://127.0.0.1:" & port)
            Settings.ProgStudio.License.ProductKey = "PRODUCT-KEY"
            Settings.ProgStudio.License.ActivationKey = "A-KEY-OF-NO-SERVER"

            Using about As New AboutDialog()
                Dim version As Version = GetType(BxProgStudio).Assembly.GetName().Version
                Assert.Equal(String.Format("V {0}.{1}", version.ToString(3), version.Revision), about.Label2.Text)
                Assert.Equal("PRODUCT-KEY", about.LblLicense.Text)
                Assert.Equal(StringProvider.Strings.Dialogs.Activation.ActivationPendling, about.LicenseStatusLabel.Text)
            End Using
            Assert.False(Registration.DoInternetActivation())
            Assert.Equal("A-KEY-OF-NO-SERVER", Settings.ProgStudio.License.ActivationKey)
        Finally
            System.Environment.SetEnvironmentVariable(Registration.ServerEnvVar, Nothing)
            Settings.ProgStudio.License.ProductKey = ""
            Settings.ProgStudio.License.ActivationKey = ""
            server.Kill()
            server.Dispose()
        End Try
    End Sub

    Private Shared Function CanConnect(port As Integer) As Boolean
        Try
            Using client As New TcpClient()
                client.Connect(IPAddress.Loopback, port)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    <Fact>
    Public Sub MnemonicsViewerListsAndSortsTheInstructions()
        Dim list As ListView = ide.MnemonicsViewer.listView
        Dim columnClick As Reflection.MethodInfo = GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Assert.Equal(18 * 8 + 110, list.Items.Count)

        ' Sorted by opcode from the start; a click on that column turns the order round.
        Assert.Equal("NOP", list.Items(0).SubItems(1).Text)
        Assert.Equal("FF", list.Items(list.Items.Count - 1).SubItems(0).Text)
        columnClick.Invoke(list, New Object() {New ColumnClickEventArgs(0)})
        Assert.Equal("FF", list.Items(0).SubItems(0).Text)
        Assert.Equal("NOP", list.Items(list.Items.Count - 1).SubItems(1).Text)
        ' By instruction text, ascending.
        columnClick.Invoke(list, New Object() {New ColumnClickEventArgs(1)})
        Assert.Equal("0XA5", list.Items(0).SubItems(1).Text)
    End Sub

    <Fact>
    Public Sub MnemonicsViewerNamesEachOpcodeOnceWithItsInstruction()
        Dim rows As Dictionary(Of String, String) = ide.MnemonicsViewer.listView.Items.Cast(Of ListViewItem)().ToDictionary(Function(i) i.SubItems(0).Text, Function(i) i.SubItems(1).Text)

        Assert.Equal("ANL x,R0", rows("58"))
        Assert.Equal("JZ addr", rows("60"))
        Assert.StartsWith("ANL", rows("52"))
        Assert.StartsWith("ANL", rows("53"))
        Assert.NotEqual(rows("34"), rows("35"))
        Assert.NotEqual(rows("94"), rows("95"))
        Assert.StartsWith("XCHA", rows("C5"))
        Assert.StartsWith("XRL", rows("65"))
    End Sub

    <Fact>
    Public Sub LabelViewListsTheLabelsOfTheAssembledFile()
        Dim chip As BxMcs51Chip = BxMcs51ChipManufacturerList.GetInstance().Default8052
        ide.Projectmanager1.NewProject(New Projectnode("Labels", "Labels", Path.Combine(NewFolder(), "Labels.prjx"), False, chip))
        Dim system As Systemnode = ide.Projectmanager1.ActiveSystem
        File.WriteAllLines(Path.Combine(system.Src.FileSystemPath, "MAIN.ASM"), {
            "COUNT  EQU 5",
            "VAR    DATA 30h",
            "       ORG 0",
            "MAIN:  MOV R7,#COUNT",
            "AGAIN: DJNZ R7,AGAIN",
            "       SJMP MAIN",
            "       ORG 100h",
            "TABLE: DB 1,2,3"})

        Dim view As BxGlobalLabelViewCtrl = ide.BxGlobalLabelViewCtrl1
        view.RefreshButton.PerformActivate()
        Assert.True(WaitFor(Function() view.RefreshButton.Enabled AndAlso view.FastGrid1.Rows.Count > 0))

        ' The code labels with their addresses, sorted; the constant and the data byte are no labels.
        Dim rows As List(Of String) = view.FastGrid1.Rows.Cast(Of Rows.FastRow)().Select(Function(r) r.Cells(0).Text & "=" & CType(r.Cells(1), Cells.FastIntegerCell).Value.ToString()).ToList()
        Assert.Equal({"AGAIN=2", "MAIN=0", "TABLE=256"}, rows)
    End Sub

    <Fact>
    Public Sub CodeExplorerAndAstViewShowTheFunctionsOfTheCFile()
        Dim file As String = Path.Combine(NewFolder(), "calc.c")
        IO.File.WriteAllLines(file, {
            "data unsigned char counter;",
            "void twice(void)",
            "{",
            "    counter = 2;",
            "}",
            "void add(void)",
            "{",
            "    counter = 3;",
            "}",
            "void main(void)",
            "{",
            "    add();",
            "    twice();",
            "}"})
        Using explorer As New BxCodeExplorer()
            ide.Controls.Add(explorer)
            Try
                ' By its extension a .c file opens in the rich text editor; opened in the source
                ' editor, as the Open With dialog's choice does.
                ide.Projectmanager1.DocumentFactory.CreateDocument(file, ProgstudioEditor.Source).Open(TD.SandDock.WindowOpenMethod.OnScreenActivate)
                Assert.True(WaitFor(Function() explorer.FastGrid1.Rows(0).SubRows.Count = 3))
                Assert.Equal({"add", "main", "twice"}, explorer.FastGrid1.Rows(0).SubRows.Cast(Of Rows.FastRow)().Select(Function(r) r.Cells(0).Text).ToArray())
            Finally
                ide.Controls.Remove(explorer)
            End Try
        End Using

        ' The AST view follows the active document.
        ide.Commands(PsCommands.UpdateAstView).Execute()
        Dim tree As TreeView = DirectCast(ide.BxASTView1.Controls.Find("TreeView1", True).Single(), TreeView)
        Dim nodes As String() = tree.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
        Assert.Equal(4, nodes.Length)
        For Each f As String In {"void twice (", "void add (", "void main ("}
            Assert.Contains(nodes, Function(n) n.StartsWith(f))
        Next
    End Sub

End Class
