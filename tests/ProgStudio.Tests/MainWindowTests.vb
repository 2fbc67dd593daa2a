Imports Bridalio.Localizer
Imports Bridalio.Progstudio
Imports Bridalio.Software
Imports TD.SandDock
Imports Xunit

' WinForms under Mono is not safe across threads: the test classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The IDE's main window, created and shown as the program starts it, within its trial period.</summary>
Public NotInheritable Class MainWindow
    Implements IDisposable

    Public ReadOnly Window As BxProgStudio

    Public Sub New()
        ' A first start within the trial: no stored window layout or size, and a trial period
        ' that is running, so the start's licence check lets the window open.
        Settings.ProgStudio.Surface.DockingLayout = ""
        Settings.ProgStudio.Surface.LastWindowBounds = Rectangle.Empty
        Settings.ProgStudio.Statistics.FirstProgramStart = Now
        Settings.ProgStudio.Statistics.LastProgramStart = Now.AddMinutes(-1)
        Window = New BxProgStudio()
        Window.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Window.IsDisposed Then Window.Dispose()
    End Sub
End Class

Public Class MainWindowTests
    Implements IClassFixture(Of MainWindow)

    Private ReadOnly ide As BxProgStudio

    Public Sub New(ByVal fixture As MainWindow)
        ide = fixture.Window
    End Sub

    ''' <summary>Whether the dock window shows: in the dock panel, or as a tab of its dock container.</summary>
    Private Shared Function IsShown(ByVal window As DockableWindow) As Boolean
        Return window.IsOpen() OrElse (TypeOf window.Parent Is System.Windows.Forms.TabPage AndAlso window.Parent.Parent IsNot Nothing)
    End Function

    <Fact>
    Public Sub EveryCommandIdHasItsCommand()
        For Each id As PsCommands In [Enum].GetValues(GetType(PsCommands))
            Assert.NotNull(ide.Commands.GetCommand(id))
        Next
    End Sub

    <Fact>
    Public Sub EachViewMenuEntryOpensItsWindow()
        Dim entries As New Dictionary(Of TD.SandBar.ToolbarItemBase, DockableWindow) From {
            {ide.BtnProjectManager, ide.WindowProjectManager}, {ide.BtnErrorList, ide.WindowErrors},
            {ide.BtnOutput, ide.WindowOutput}, {ide.BtnMonitor, ide.WindowMonitor},
            {ide.BtnMnemonics, ide.WindowMnemonicsInfo}, {ide.BxSandbarMenuButton1, ide.WindowLabel},
            {ide.BtnBreakpoints, ide.WindowBreakpoints}, {ide.BtnLocals, ide.WindowLocals},
            {ide.BtnWatch1, ide.WindowWatch1}, {ide.BtnWatch2, ide.WindowWatch2}, {ide.BtnWatch3, ide.WindowWatch3},
            {ide.BtnRam, ide.WindowRam}, {ide.BtnXRam, ide.WindowXRam}, {ide.MemoryWindowButton, ide.WindowMemory}}
        For Each entry In entries
            entry.Value.Close()
            Assert.False(IsShown(entry.Value))
            entry.Key.PerformActivate()
            Assert.True(IsShown(entry.Value), entry.Value.Name)
        Next
    End Sub

    <Fact>
    Public Sub WindowLayoutIsSavedResetAndLoaded()
        ide.BtnResetToDefaultWindowLayout.PerformActivate()
        Assert.True(IsShown(ide.WindowOutput))
        ide.WindowOutput.Close()
        ide.BtnSaveWindowLayout.PerformActivate()

        ide.BtnResetToDefaultWindowLayout.PerformActivate()
        Assert.True(IsShown(ide.WindowOutput))

        ide.BtnLoadWindowLayout.PerformActivate()
        Assert.False(IsShown(ide.WindowOutput))
        Assert.True(IsShown(ide.WindowErrors))
    End Sub

    <Fact>
    Public Sub LanguageSwitchReachesTheObservers()
        Dim raised As Integer = 0
        AddHandler ide.LanguageChanged, Sub(s, e) raised += 1
        Try
            ide.BtnEnglish.PerformActivate()
            Dim english As String = ide.BtnFile.Text
            Dim englishOutput As String = ide.WindowOutput.Text

            ide.BtnGerman.PerformActivate()

            Assert.Equal(LanguageEnum.German_Standard, StringProvider.Language)
            Assert.Equal("German_Standard", Settings.ProgStudio.Surface.Language)
            Assert.Equal(StringProvider.Strings.Menus.File, ide.BtnFile.Text)
            Assert.NotEqual(english, ide.BtnFile.Text)
            Assert.NotEqual(englishOutput, ide.WindowOutput.Text)
            Assert.True(raised >= 1)
        Finally
            ide.BtnEnglish.PerformActivate()
        End Try
        Assert.Equal(StringProvider.Strings.Menus.File, ide.BtnFile.Text)
    End Sub

    <Fact>
    Public Sub ExternalRamWindowShowsHexAddresses()
        Dim xram As ExternalRam = ide.ExternalRAMWindow
        ' Row 3 holds the bytes from address 24 on.
        Assert.Equal("$0018", DirectCast(xram.FastGrid1.Rows(3).Cells(0), Bridalio.Windows.Forms.Cells.FastTextCell).Text)
    End Sub

    <Fact>
    Public Sub CopiedErrorListRowsNameTheirKind()
        Dim list As ErrorList = ide.WindowErrors.List
        list.ClearAllEntrys()
        list.AddItem(Bridalio.Compiler.BxErrorType.Error, "an error", "", "", "", "Target")
        list.AddItem(Bridalio.Compiler.BxErrorType.Warning, "a warning", "", "", "", "Target")
        list.AddItem(Bridalio.Compiler.BxErrorType.Message, "a message", "", "", "", "Target")
        list.SelectAllButton.PerformClick()
        list.CopyButton.PerformClick()
        list.ClearAllEntrys()

        Dim rows As String() = Clipboard.GetText().Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal({"Err", "Wrn", "Msg"}, rows.Select(Function(r) r.Substring(0, 3)).ToArray())
        Assert.Contains("a warning", rows(1))
        Assert.Contains("a message", rows(2))
    End Sub

    <Fact>
    Public Sub ReplaceLeavesASelectionThatOnlyContainsTheSearchText()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".asm")
        IO.File.WriteAllText(file, "; Main program" & vbCrLf & "; Main loop" & vbCrLf)
        Try
            ide.Projectmanager1.DocumentFactory.CreateDocument(file, ProgstudioEditor.Source).Open(WindowOpenMethod.OnScreenActivate)
            Dim editor = ide.EditorInfo.ActiveEditor
            Dim text As String = editor.Text
            ' The whole first line is selected, then the Edit menu's search is opened in replace
            ' mode and Replace clicked to replace "Main" by "Top".
            editor.SelectText(0, "; Main program".Length)
            ide.BtnFind.PerformActivate()
            ide.SearchDialog.ReplaceMode = True
            ide.SearchDialog.SearchText = "Main"
            ide.SearchDialog.ReplaceText = "Top"
            DirectCast(ide.SearchDialog.Controls.Find("BtnBookmarkReplace", True).Single(), Button).PerformClick()

            ' The selection is no match itself: nothing is replaced, and the search selects the first "Main".
            Assert.Equal(text, editor.Text)
            Assert.Equal("Main", editor.SelectedText)
            ide.SearchDialog.Hide()
            ide.GetTabbedDocumentByPath(file).Close()
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

End Class

Public Class ExitTests

    <Fact>
    Public Sub ExitClosesTheWindowAndKeepsItsLayout()
        Using main As New MainWindow()
            Dim ide As BxProgStudio = main.Window
            ide.WindowMonitor.Close()
            Dim layout As String = ide.SandDockManager1.GetLayout()

            ide.BtnExit.PerformActivate()
            Application.DoEvents()

            Assert.False(ide.Visible)
            Settings.Load()
            Assert.Equal(layout, Settings.ProgStudio.Surface.DockingLayout)
        End Using
    End Sub

End Class

Public Class LicenceTests

    <Fact>
    Public Sub AKeyTheLicenceServerDoesNotConfirmDoesNotActivate()
        Dim productKey As String = Settings.ProgStudio.License.ProductKey
        Dim activationKey As String = Settings.ProgStudio.License.ActivationKey
        Try
            Settings.ProgStudio.License.ProductKey = "1234-5678-9ABC"
            Settings.ProgStudio.License.ActivationKey = "ENTERED-BY-HAND"

            Assert.False(Registration.IsAllreadyActivated())
            Assert.False(Registration.CheckIfSerialNumberIsValid())
            Assert.False(Registration.DoInternetActivation())
            Assert.Equal("ENTERED-BY-HAND", Settings.ProgStudio.License.ActivationKey)
        Finally
            Settings.ProgStudio.License.ProductKey = productKey
            Settings.ProgStudio.License.ActivationKey = activationKey
        End Try
    End Sub

End Class
