Imports System.IO
Imports Bridalio.Hardware
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Software
Imports Bridalio.Windows.Forms
Imports Xunit

''' <summary>
''' One main window for the tests of the collection, made as the program makes it, with one
''' simulated BX40 holding an AT89S52 and one additional licence in the settings whose activation
''' key no licence server confirms.
''' </summary>
Public Class MainWindowFixture
    Implements IDisposable

    Friend Const LicenceState As String = "PE-TUNER-0001" & vbTab & "Tester" & vbTab & "Contoso" & vbTab & "ACT-0001" & vbTab & "StandaloneProgTuner" & vbTab & "ProgTuner add-on"

    Friend ReadOnly Form As MainForm
    Friend ReadOnly Answers As New DialogAnswerer

    Public Sub New()
        PrepareStart({LicenceState})
        Form = New MainForm()
        Form.Show()
        PumpUntil(Function() False, 1)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answers.Dispose()
        Form.Dispose()
    End Sub
End Class

<CollectionDefinition("MainWindow")>
Public Class MainWindowCollection
    Implements ICollectionFixture(Of MainWindowFixture)
End Class

<Collection("MainWindow")>
Public Class MainWindowTests
    Private ReadOnly _form As MainForm
    Private ReadOnly _answers As DialogAnswerer

    Public Sub New(fixture As MainWindowFixture)
        _form = fixture.Form
        _answers = fixture.Answers
        _answers.Handler = Nothing
        _answers.Messages.Clear()
        If _form.ProgExpressMode = ProgExpressModeEnum.SoftwareOptions Then Run(_form, "ChangeMode", ProgExpressModeEnum.StartScreen, True)
    End Sub

    Private Function Shown() As Control
        Return CType(Part(_form, "hctlMainDisplay"), Control).Controls.Cast(Of Control).Single()
    End Function

    Private Function Chip(mode As String) As ProcessControl
        Return CType(Part(_form, mode), ProcessControl)
    End Function

    <Fact>
    Public Sub MainWindowOpensWithItsDockWindows()
        Dim dockPanel = CType(Part(_form, "_dockPanel"), WeifenLuo.WinFormsUI.Docking.DockPanel)
        Assert.Equal(4, dockPanel.Contents.Count)
        Run(_form, "ChangeMode", ProgExpressModeEnum.StartScreen, True)
        Assert.IsType(Of StartScreen)(Shown())
        Assert.False(CType(Part(_form, "LeftToolbar"), ToolStrip).Visible)
    End Sub

    <Fact>
    Public Sub ModeButtonsSwitchTheShownPage()
        CType(Part(_form, "StartButton"), ToolStripButton).PerformClick()
        Assert.Equal(ProgExpressModeEnum.StartScreen, _form.ProgExpressMode)
        Dim buttons = {("ProgramModeButton", ProgExpressModeEnum.ProgramChip, "_ucProgramChip"),
                       ("CopyChipModeButton", ProgExpressModeEnum.CopyChip, "_ucCopyChip"),
                       ("ReadChipModeButton", ProgExpressModeEnum.ReadChip, "_ucReadChip"),
                       ("ProductionModeButton", ProgExpressModeEnum.ProductionMode, "_ucProductionMode")}
        For Each b In buttons
            CType(Part(_form, b.Item1), ToolStripButton).PerformClick()
            Assert.Equal(b.Item2, _form.ProgExpressMode)
            Assert.Same(Part(_form, b.Item3), Shown())
            Assert.True(CType(Part(_form, "_dockableWindowLog"), BxControlWindow).IsOpen)
        Next
        CType(Part(_form, "StartButton"), ToolStripButton).PerformClick()
        Assert.IsType(Of StartScreen)(Shown())
    End Sub

    <Fact>
    Public Sub ChipBrowserChoosesTheDestinationChip()
        Run(_form, "ChangeMode", ProgExpressModeEnum.ProgramChip, True)
        Dim chooser As ChooseChip = Chip("_ucProgramChip").ChooseDestinationChipControl
        _answers.Handler = Function(f)
                               If Not TypeOf f Is ChipBrowser Then Return False
                               Dim tree = DialogAnswerer.AllControls(f).OfType(Of ChipTreeView).Single()
                               tree.SelectChipVariant(4)
                               f.DialogResult = DialogResult.OK
                               Return True
                           End Function
        CType(Part(chooser, "mBrowse"), Button).PerformClick()
        Assert.Equal(4, chooser.ChipVariantID)
        Assert.Contains("AT89S52", chooser.ChipVariantName)
    End Sub

    <Fact>
    Public Sub HexFileLoadsIntoTheEditor()
        Dim file As String = WriteHexFile()
        Run(_form, "ChangeMode", ProgExpressModeEnum.HexEditor, True)
        Run(_form, "HexEditorLoadFile", file, 0, False)
        Dim editor = CType(Part(_form, "_ucHexEditor"), BxHexDataControl)
        Assert.Contains(file, editor.GetModeSettings().FileName)
        Run(_form, "HexEditorCloseAllDocuments")
    End Sub

    <Fact>
    Public Sub ChipIsProgrammedAndVerifiedOnTheSimulatedProgrammer()
        Dim file As String = WriteHexFile()
        Run(_form, "ChangeMode", ProgExpressModeEnum.ProgramChip, True)
        _form.SetProgrammerByIndex(0)
        _form.SetDestinationChipVariantCurrentModeByVal(4, "Atmel AT89S52-24PU", False)
        Run(_form, "SelectFile", file)
        Dim finished As Boolean = False
        Dim onFinished As EventHandler = Sub(s, e) finished = True
        AddHandler Chip("_ucProgramChip").ProcessFinished, onFinished
        Try
            Assert.True(CBool(Run(_form, "RemoteStart", 1)))
            Assert.True(PumpUntil(Function() finished, 60))
        Finally
            RemoveHandler Chip("_ucProgramChip").ProcessFinished, onFinished
        End Try
        Dim log = CType(Part(_form, "_logControl"), BxLogControl).Log
        Dim lines = log.Nodes.Cast(Of TreeNode).Last().Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToList()
        Assert.Contains(lines, Function(l) l.StartsWith("ProgramChipDataWithBuffer: OK"))
        Assert.Contains(lines, Function(l) l.StartsWith("VerifyDestinationChipDataWithBuffer: OK"))
        ' the simulated chip holds the file's bytes
        Dim sim = AppDomain.CurrentDomain.GetAssemblies().First(Function(a) a.GetName().Name = "SimulatedProgrammer")
        Dim devices = CType(sim.GetType("Bridalio.Hardware.Simulation.SimulatedProgrammerConnection").GetMethod("GetConnectedDevices").Invoke(Nothing, Nothing), Array)
        Dim memory = CType(Part(Part(devices.GetValue(0), "Chip"), "Memory"), Byte())
        Assert.Equal(HexData, memory.Take(HexData.Length).ToArray())
    End Sub

    <Fact>
    Public Sub ProjectIsSavedAndLoadedWithItsSettings()
        Dim file As String = WriteHexFile()
        Dim project As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".pep")
        Run(_form, "ChangeMode", ProgExpressModeEnum.ReadChip, True)
        Run(_form, "ChangeMode", ProgExpressModeEnum.ProgramChip, True)
        _form.SetDestinationChipVariantCurrentModeByVal(2, "Atmel AT89C51-24PC", False)
        Run(_form, "SelectFile", file)
        _form.SaveProjectFile(project)

        Run(_form, "ChangeMode", ProgExpressModeEnum.ReadChip, True)
        _form.SetDestinationChipVariantCurrentModeByVal(-1, "", False)
        _form.LoadProjectFile(project, True)

        Assert.Empty(_answers.Messages)
        Assert.Equal(ProgExpressModeEnum.ProgramChip, _form.ProgExpressMode)
        Dim settings = Chip("_ucProgramChip").GetModeSettings()
        Assert.Equal(file, settings.FileName)
        Assert.Equal(2, settings.DestinationChipVariantID)
        Assert.EndsWith("(" & Path.GetFileName(project) & ")", _form.Text)
    End Sub

    <Fact>
    Public Sub LanguageChosenOnTheSettingsPageIsSavedForTheNextStart()
        Run(_form, "ChangeMode", ProgExpressModeEnum.SoftwareOptions, True)
        Try
            Dim page = CType(Part(Part(_form, "_ucSoftwareOptions"), "LanguagePage"), Control)
            Dim german = page.Controls.OfType(Of BxGdiButton).First(Function(b) CType(b.Tag, LanguageEnum) = LanguageEnum.German_DE)
            german.PerformClick()
            Assert.Equal(LanguageEnum.German_DE, StringProvider.Language)
            Assert.True(CBool(Run(_form, "ExitProgram")))
            Settings.Load()
            ' what MainEntryPoint applies at the next start
            Assert.Equal(LanguageEnum.German_DE, LocalizeTools.GetLanguageEnumForString(Settings.ProgExpress.Other.Language))
        Finally
            StringProvider.Language = LanguageEnum.English_US
            Settings.ProgExpress.Other.Language = "English_US"
            Run(_form, "ChangeMode", ProgExpressModeEnum.StartScreen, True)
        End Try
    End Sub

    <Fact>
    Public Sub OperatorLockIsKeptOnAWrongPassword()
        Dim lockButton = CType(Part(_form, "btnOperatorLock"), ToolStripButton)
        SettingsProject.LockByPasswordActiv = True
        SettingsProject.LockPasswordHash = HashAlgorithmForStrings.ConvertToHash("secret").Replace("-", "")
        Dim typed As String = "wrong"
        _answers.Handler = Function(f)
                               Dim dialog = TryCast(f, BxPasswordDialog)
                               If dialog Is Nothing Then Return False
                               dialog.Password = typed
                               dialog.DialogResult = DialogResult.OK
                               Return True
                           End Function
        Try
            lockButton.PerformClick()
            Assert.True(SettingsProject.LockIsActivated)

            lockButton.PerformClick()
            Assert.True(SettingsProject.LockIsActivated)
            Assert.True(lockButton.Checked)
            Assert.Single(_answers.Messages)

            typed = "secret"
            lockButton.PerformClick()
            Assert.False(SettingsProject.LockIsActivated)
            Assert.False(lockButton.Checked)
        Finally
            SettingsProject.LockByPasswordActiv = False
            SettingsProject.LockPasswordHash = ""
            If SettingsProject.LockIsActivated Then lockButton.PerformClick()
        End Try
    End Sub

    <Fact>
    Public Sub ProjectPasswordIsNotHashedTwiceWhenTheSettingsAreShownAgain()
        Dim page = CType(Part(_form, "_ucSoftwareOptions"), SettingsGUI)
        Dim stored As String = HashAlgorithmForStrings.ConvertToHash("secret").Replace("-", "")
        SettingsProject.LockPasswordHash = stored
        Try
            CType(Part(page, "ProjectPasswordTextbox"), TextBox).Text = "typed"
            page.ShowSettings()
            page.UseSettings()
            Assert.Equal(stored, SettingsProject.LockPasswordHash)
        Finally
            SettingsProject.LockPasswordHash = ""
            page.ShowSettings()
        End Try
    End Sub

    <Fact>
    Public Sub LicenceListShowsTheActivationTheCheckFound()
        Dim list = CType(Part(Part(_form, "_ucSoftwareOptions"), "ListView1"), ListView)
        Dim row = list.Items.Cast(Of ListViewItem).Single(Function(i) i.Tag IsNot Nothing)
        Assert.Equal("PE-TUNER-0001", CType(row.Tag, BxLicence).ProductKey)
        Assert.Equal(StringProvider.Strings.Common.No, row.SubItems(3).Text)
        ' an add-on licence whose activation no licence server confirmed does not unlock the tuner
        Assert.Equal(BxTypes.BxSoftwareProduct.ProgExpress, _form.BxSoftwareProduct)
    End Sub

    <Fact>
    Public Sub AStartWhoseChipDatabaseIsMissingShowsTheErrorAndEnds()
        Dim chipDb As String = Bridalio.Database.SqLiteDb.GetDatabaseFilename(Bridalio.Database.DataBaseEnum.ChipDB, True)
        File.Move(chipDb, chipDb & ".aside")
        Try
            Dim entry As Type = GetType(MainForm).Assembly.GetType("ProgExpress.MainEntryPoint")
            entry.GetMethod("StartFirstInstance", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {New String() {}})
        Finally
            File.Move(chipDb & ".aside", chipDb)
        End Try
        Assert.Contains(_answers.Messages, Function(m) m.Contains("ChipDB"))
    End Sub
End Class
