Imports Bridalio.Hardware
Imports Xunit

''' <summary>The main window as MainEntryPoint.Main opens it at the program's start.</summary>
Public Class ProgramStartTests

    ''' <summary>Starts the program through Main, runs action once its window shows, then closes it.</summary>
    Private Shared Sub WhenShown(action As Action(Of MainForm))
        PrepareStart({})
        Dim done As Boolean = False
        Using answers As New DialogAnswerer, check As New Timer With {.Interval = 200}
            AddHandler check.Tick,
                Sub()
                    Dim form = Application.OpenForms.OfType(Of MainForm).FirstOrDefault()
                    ' Only in the window's own message loop after Shown (which Mono raises in SetVisibleCore):
                    ' at its start the window reports the test runner's command line as wrong remote commands
                    ' in a message box, and a window closed from that box's loop leaves Run waiting.
                    Dim frames = New StackTrace().GetFrames().Select(Function(f) f.GetMethod().Name).ToList()
                    If form Is Nothing OrElse frames.Where(Function(n) n = "RunLoop").Count() <> 1 OrElse frames.Contains("SetVisibleCore") Then Return
                    check.Stop()
                    Try
                        action(form)
                        done = True
                    Finally
                        form.Close()
                    End Try
                End Sub
            check.Start()
            GetType(MainForm).Assembly.GetType("ProgExpress.MainEntryPoint").GetMethod("Main").Invoke(Nothing, {New String() {}})
        End Using
        Assert.True(done)
    End Sub

    <Fact>
    Public Sub DockWindowsTakeClicks()
        Dim disabled As String() = Nothing
        WhenShown(Sub(form)
                      Dim dockPanel = CType(Part(form, "_dockPanel"), WeifenLuo.WinFormsUI.Docking.DockPanel)
                      disabled = dockPanel.Contents.Cast(Of Control).Where(Function(c) Not c.Enabled).Select(Function(c) c.Text).ToArray()
                  End Sub)
        Assert.Empty(disabled)
    End Sub

    <Fact>
    Public Sub AutoIdentifyUsesTheProgrammerSelectedAtStart()
        Dim chip As String = Nothing
        WhenShown(
            Sub(form)
                ' no test chooses a chip in copy mode, so only the start has told it the programmer
                Run(form, "ChangeMode", ProgExpressModeEnum.CopyChip, True)
                Dim chooser As ChooseChip = CType(Part(form, "_ucCopyChip"), ProcessControl).ChooseDestinationChipControl
                CType(Part(chooser, "mAutoIdentify"), Button).PerformClick()
                chip = chooser.ChipVariantName
            End Sub)
        Assert.Contains("AT89S52", chip)
    End Sub
End Class

<Collection("MainWindow")>
Public Class DockAndRemoteTests
    Private ReadOnly _form As MainForm

    Public Sub New(fixture As MainWindowFixture)
        _form = fixture.Form
        fixture.Answers.Handler = Nothing
    End Sub

    <Fact>
    Public Sub RemoteChipChoiceTakesTheChipNameFromTheDatabase()
        Run(_form, "ChangeMode", ProgExpressModeEnum.ProgramChip, True)
        _form.SetDestinationChipVariantCurrentModeByVal(-1, "", False)
        Dim remote As Object = Part(_form, "RemoteControl")
        Run(remote, "ParseCommands", "/selectchipvariant 4")
        Run(remote, "StartNextCommand")
        Dim chooser As ChooseChip = CType(Part(_form, "_ucProgramChip"), ProcessControl).ChooseDestinationChipControl
        Assert.Equal(4, chooser.ChipVariantID)
        Assert.Contains("AT89S52", CType(Part(chooser, "mName"), Label).Text)
    End Sub

    <Fact>
    Public Sub RemoteFileHeldOpenByItsWriterIsReadOnTheNextTick()
        Run(_form, "ChangeMode", ProgExpressModeEnum.StartScreen, True)
        Dim remote As Object = Part(_form, "RemoteControl")
        Dim field = remote.GetType().GetField("_remoteFile", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Dim defaultFile = field.GetValue(remote)
        Dim file As String = IO.Path.GetTempFileName()
        field.SetValue(remote, file)
        Try
            Using writer As New IO.FileStream(file, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
                Dim line = System.Text.Encoding.ASCII.GetBytes("mode read" & vbLf)
                writer.Write(line, 0, line.Length)
                writer.Flush()
                Run(remote, "CheckRemoteFile", True)
            End Using
            Run(remote, "CheckRemoteFile", True)
            Assert.Equal(ProgExpressModeEnum.ReadChip, _form.ProgExpressMode)
        Finally
            field.SetValue(remote, defaultFile)
        End Try
    End Sub

    <Fact>
    Public Sub SecondFileOpensInItsOwnTab()
        Dim first As String = WriteHexFile()
        Dim second As String = WriteHexFile()
        Run(_form, "ChangeMode", ProgExpressModeEnum.HexEditor, True)
        Try
            Run(_form, "HexEditorLoadFile", first, 0, False)
            Run(_form, "HexEditorLoadFile", second, 0, False)
            Dim editor = CType(Part(_form, "_ucHexEditor"), BxHexDataControl)
            Assert.Equal({first, second}, editor.GetModeSettings().FileName.ToArray())
        Finally
            Run(_form, "HexEditorCloseAllDocuments")
        End Try
    End Sub

    <Fact>
    Public Sub ChecksumFollowsTheActiveDocumentTab()
        Dim first As String = WriteHexFile()
        Dim second As String = WriteHexFile(41)
        Run(_form, "ChangeMode", ProgExpressModeEnum.HexEditor, True)
        Dim editor = CType(Part(_form, "_ucHexEditor"), BxHexDataControl)
        Dim menu = CType(Part(editor, "ChecksumMenu"), ToolStripMenuItem)
        Try
            Run(_form, "HexEditorLoadFile", first, 0, False)
            Run(_form, "HexEditorLoadFile", second, 0, False)
            Assert.True(PumpUntil(Function() menu.Text.EndsWith(" 12E7"), 10))
            ' the first file's tab is clicked again: its 42 bytes sum to 1309h
            Dim dockPanel = CType(Part(editor, "_dockPanel"), WeifenLuo.WinFormsUI.Docking.DockPanel)
            dockPanel.Documents.Cast(Of WeifenLuo.WinFormsUI.Docking.DockContent).First(Function(d) d.TabText = IO.Path.GetFileName(first)).Activate()
            PumpUntil(Function() menu.Text.EndsWith(" 1309"), 10)
            Assert.EndsWith(" 1309", menu.Text)
            Assert.Equal("1309", editor.DataEditControl.DataView.Checksum)
        Finally
            Run(_form, "HexEditorCloseAllDocuments")
        End Try
    End Sub
End Class
