Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Progstudio
Imports Bridalio.Software
Imports Xunit

' The new-project dialog's pages, the PS6 import, the error list's lines, the Cypress bridge's
' build before load and the god menu's firmware dialog, each through the IDE window (or its
' project manager) as a user reaches it.
<Collection("IDE")>
Public Class TemplateAndImportTests
    Inherits IdeProjectTest

    Public Sub New(ide As IdeFixture)
        MyBase.New(ide)
    End Sub

    ''' <summary>
    ''' Runs the work on the window thread while a timer hands each open dialog of type T to
    ''' answer (on the window thread too), at most 100 ticks; returns the modal forms' texts that
    ''' are no T (message boxes), which are closed with OK, and what answer threw.
    ''' </summary>
    Private Function WithDialog(Of T As Form)(work As Action, answer As Func(Of T, Integer, Boolean)) As List(Of String)
        Dim messages As New List(Of String)
        _ide.Ui(
            Sub()
                Dim ticks As Integer
                Using timer As New System.Windows.Forms.Timer With {.Interval = 50}
                    AddHandler timer.Tick,
                        Sub()
                            ticks += 1
                            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                If TypeOf f Is T Then
                                    Try
                                        If Not answer(DirectCast(f, T), ticks) AndAlso ticks > 100 Then f.DialogResult = DialogResult.Cancel
                                    Catch ex As Exception
                                        messages.Add(ex.Message)
                                        f.DialogResult = DialogResult.Cancel
                                    End Try
                                ElseIf f.Modal Then
                                    ' Mono's message box keeps its text in a field.
                                    messages.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f)))
                                    f.DialogResult = DialogResult.OK
                                End If
                            Next
                        End Sub
                    timer.Start()
                    work()
                End Using
            End Sub)
        Return messages
    End Function

    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return DirectCast(parent.Controls.Find(name, True)(0), T)
    End Function

    <Fact>
    Public Sub NewSystemIsAddedToTheOpenProjectWithoutTheDefaultProjectFolder()
        Assert.False(Directory.Exists(Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), "BX-PROGSTD")))
        Dim manager As BxProjectmanager = _ide.Studio.Projectmanager1
        _ide.Ui(Sub() manager.NewProject(NewProject(NewFolder(), "Base")))

        ' Project > Add > New system: the assembler page with its name; OK once enabled.
        WithDialog(Of BxCreateProjectDialog)(
            Sub() manager.ShowNewSystemDialog(),
            Function(dialog, ticks)
                Dim ok As Button = Find(Of Button)(dialog, "OKBtn")
                If ticks = 1 Then Find(Of Bridalio.Windows.Forms.BxClearableTextbox)(dialog, "ProjectNameCtrl").Text = "Second"
                If ticks > 1 AndAlso ok.Enabled Then ok.PerformClick()
                Return ok.Enabled
            End Function)

        Assert.Equal(2, _ide.Ui(Function() manager.Project.SystemCount))
        Assert.Equal("Second", _ide.Ui(Function() manager.Project(1).Name))
        Assert.Contains("MAIN.ASM", _ide.Ui(Function() Labels(manager.Project(1).Src)))
    End Sub

    <Fact>
    Public Sub SystemPageKeepsTheProjectNameCheckboxHiddenWhenSetBeforeItIsShown()
        _ide.Ui(
            Sub()
                Using form As New Form()
                    Dim page As New BxSystem()
                    form.Controls.Add(page)
                    page.ShowUseProjectNameCheckbox = False
                    form.Show()

                    Assert.False(page.ShowUseProjectNameCheckbox)
                    Assert.False(page.UseProjectNameCheckbox.Visible)
                    Assert.False(page.UseProjectNameCheckbox.Checked)
                    Assert.True(Find(Of Bridalio.Windows.Forms.BxClearableTextbox)(page, "SystemNameTextbox").Visible)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub CProjectFromTheNewProjectDialogInGodModeBuildsWithSdcc()
        Dim folder As String = NewFolder()
        Dim manager As BxProjectmanager = _ide.Studio.Projectmanager1
        Dim chip As BxMcs51Chip = BxMcs51ChipManufacturerList.GetInstance().SelectMany(Function(m) m).Single(Function(c) c.Name = "AT89S52")
        Settings.ProgStudio.Environment.GodMode = True
        Try
            ' File > New project: the C page (the programmers' second template), filled in as a user does.
            WithDialog(Of BxCreateProjectDialog)(
                Sub() manager.CreateNewProject(),
                Function(dialog, ticks)
                    Dim ok As Button = Find(Of Button)(dialog, "OKBtn")
                    If ticks = 1 Then
                        Dim tree As BxCreateProjectsTreeview = Find(Of BxCreateProjectsTreeview)(dialog, "BxTreeview1")
                        tree.SelectedNode = DirectCast(tree, TreeView).Nodes(0).Nodes(0).Nodes(1)
                        Find(Of Bridalio.Windows.Forms.BxFileChooser)(dialog, "ProjectFolderCtrl").SelectedPath = folder
                        Find(Of Bridalio.Windows.Forms.BxClearableTextbox)(dialog, "ProjectNameCtrl").Text = "Blink"
                        Find(Of BxChooseMcs51Microcontroller)(dialog, "BxChooseMcs51Microcontroller1").SelectedChip = chip
                    ElseIf ok.Enabled Then
                        ok.PerformClick()
                    End If
                    Return ok.Enabled
                End Function)
        Finally
            Settings.ProgStudio.Environment.GodMode = False
        End Try

        Dim system As Systemnode = _ide.Ui(Function() manager.ActiveSystem)
        Assert.Equal(Path.Combine(folder, "Blink.prjx"), _ide.Ui(Function() manager.Project.FileSystemPath))
        Assert.True(system.IsCSystem)
        Assert.Same(chip, system.Chip)
        Assert.Equal(BxCompilerType.SDCC, system.Config.UsedCompiler)
        Assert.Equal("Main.c", _ide.Ui(Function() Labels(system.Src)))

        File.WriteAllLines(Path.Combine(system.Src.FileSystemPath, "Main.c"), SdccProgram)
        _ide.Ui(Sub() BuildCommand.GetCommand(_ide.Studio).Execute())

        Dim hexFile As String = Path.Combine(system.Out.FileSystemPath, "Main.hex")
        Assert.True(File.Exists(hexFile), _ide.Ui(Function() String.Join(vbLf, _ide.Studio.OutputList.Lines)))
        Assert.Contains("75905A", String.Join("", File.ReadAllLines(hexFile)))
    End Sub

    <Fact>
    Public Sub ImportedPs6FileDropsEjectLinesAndAssembles()
        Dim folder As String = NewFolder()
        Dim ps6 As String = Path.Combine(NewFolder(), "paged.ps6")
        File.WriteAllText(ps6, "START: MOV A,FFh" & vbCrLf & "       EJECT" & vbCrLf & "       SJMP START" & vbCrLf)
        Dim manager As BxProjectmanager = _ide.Studio.Projectmanager1
        Dim node As FileNode = _ide.Ui(
            Function()
                manager.NewProject(NewProject(folder, "Import"))
                Return manager.ImportPS6File(ps6, manager.Project(0).Src)
            End Function)

        Dim lines As String() = File.ReadAllLines(node.FileSystemPath)
        Assert.Equal(3, lines.Length)
        Assert.Equal("", lines(1).Trim())
        Dim output As MCS51AssemblerOutput = MCS51Assembler.Assemble(node.FileSystemPath)
        Assert.True(output.Success, String.Join(vbLf, output.ErrorList.Cast(Of BxAssemblerError).Select(Function(e) e.Description)))
    End Sub

    ''' <summary>The error list's rows: file | line.</summary>
    Private Function ErrorRows() As List(Of String)
        Return _ide.Ui(
            Function()
                Dim view As ListView = DirectCast(_ide.Studio.WindowErrors.List.Controls.Find("ListView1", True)(0), ListView)
                Return view.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(3).Text & " | " & i.SubItems(4).Text).ToList()
            End Function)
    End Function

    <Fact>
    Public Sub ErrorAfterACommentOnTheFirstLineIsListedAtItsLine()
        Dim system As Systemnode = OpenProject(False, "MAIN.ASM", "; comment", "        NOP", "        FOO BAR")
        Dim command As BuildCommand = _ide.Ui(Function() BuildCommand.GetCommand(_ide.Studio))

        _ide.Ui(Sub() command.Execute())
        WaitWhile(Function() command.IsBusy, 60)

        Assert.Equal({Path.Combine(system.Src.FileSystemPath, "MAIN.ASM") & " | 3"}, ErrorRows())
    End Sub

    <Fact>
    Public Sub CypressBridgeBuildsBeforeLoadingAndLoadsWhatThisBuildWrote()
        Dim fx2 As String = NewFolder()
        Dim chip As BxMcs51Chip = BxMcs51ChipManufacturerList.GetInstance().Default8052
        Dim system As Systemnode = OpenProject(False, "MAIN.ASM", "#include """ & chip.IncludeFile & """", "        ORG 0", "        LJMP START", "        ORG 30h", "START:  MOV P1,#0AAh", "        SJMP START")
        Dim studio As BxProgStudio = _ide.Studio
        Settings.ProgStudio.Cypress.BuildBeforeLoad = True
        Settings.ProgStudio.Cypress.ProgrammEEProm = False
        Global.System.Environment.SetEnvironmentVariable("CYUSB_SIMULATED_DEVICES", fx2)
        Dim messages As List(Of String)
        Try
            ' The fresh project's output folder holds no hex file before the button is pressed.
            messages = WithDialog(Of BxCreateProjectDialog)(
                Sub()
                    studio.CypressBrigdeButton.PerformActivate()
                    Dim until As Date = Date.Now.AddSeconds(30)
                    While Not File.Exists(Path.Combine(fx2, "ram.bin")) AndAlso Date.Now < until
                        Application.DoEvents()
                        Thread.Sleep(10)
                    End While
                End Sub,
                Function(dialog, ticks) False)
        Finally
            Global.System.Environment.SetEnvironmentVariable("CYUSB_SIMULATED_DEVICES", Nothing)
            Settings.ProgStudio.Cypress.BuildBeforeLoad = False
        End Try

        Assert.Empty(messages)
        Assert.True(File.Exists(Path.Combine(system.Out.FileSystemPath, "output.hex")))
        Dim ram As Byte() = File.ReadAllBytes(Path.Combine(fx2, "ram.bin"))
        Assert.Equal("02-00-30", BitConverter.ToString(ram, 0, 3))
        Assert.Equal("75-90-AA", BitConverter.ToString(ram, &H30, 3))
    End Sub

    <Fact>
    Public Sub FirmwareDialogOffersOnlyTheTargetsTheProgrammerFlashes()
        Dim studio As BxProgStudio = _ide.Studio
        Dim offered As String = Nothing
        Dim selected As String = Nothing
        ' God menu > Flash BX firmware.
        WithDialog(Of FlashFirmwareDialog)(
            Sub() studio.FlashBXFirmwareButton.PerformActivate(),
            Function(dialog, ticks)
                offered = String.Join(",", dialog.TargetCombo.Items.Cast(Of String))
                selected = CStr(dialog.TargetCombo.SelectedItem)
                dialog.DialogResult = DialogResult.Cancel
                Return True
            End Function)

        Assert.Equal("SecondController,FPGA", offered)
        Assert.Equal("SecondController", selected)
    End Sub

End Class
