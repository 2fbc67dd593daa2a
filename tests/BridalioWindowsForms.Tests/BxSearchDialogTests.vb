Imports Bridalio.Shared
Imports Xunit

Public Class BxSearchDialogTests

    Private Shared Sub Tick(dialog As BxSearchDialog, checkbox As String, value As Boolean)
        CType(Part(Part(dialog, "OptionsPanel"), checkbox), CheckBox).Checked = value
    End Sub

    <Fact>
    Public Sub FindNextRaisesSearchWithTheOptionsOfTheFields()
        Using dialog As New BxSearchDialog()
            dialog.ReplaceMode = True
            dialog.SearchText = "ab*"
            dialog.ReplaceText = "x"
            Tick(dialog, "BxCheckCase", True)
            Tick(dialog, "BxCheckWholeWord", True)
            Tick(dialog, "BxCheckUse", True)
            CType(Part(Part(dialog, "OptionsPanel"), "ComboBox1"), ComboBox).SelectedIndex = 1
            dialog.SearchLocation.SetAvailableSearchLocations(SearchLocations.File Or SearchLocations.Project)
            dialog.SearchLocation.SelectedLocation = SearchLocations.Project

            Dim received As BxFindReplaceOptions = Nothing
            AddHandler dialog.SearchClicked, Sub(s, e) received = e.Options
            ShowAndDo(dialog, Sub()
                                  CType(Part(Part(dialog, "ButtonsPanel"), "BtnFindNext"), Button).PerformClick()
                                  dialog.Close()
                              End Sub)

            Assert.NotNull(received)
            Assert.Equal("ab*", received.SearchPattern)
            Assert.Equal("x", received.ReplacePattern)
            Assert.Equal(SearchAlgorithm.Wildcards, received.FindReplaceMethod)
            Assert.True(received.SearchCaseSensitive)
            Assert.True(received.MatchWholeWord)
            Assert.False(received.SearchUp)
            Assert.Equal(SearchLocations.Project, received.SearchLocation)
        End Using
    End Sub

    <Fact>
    Public Sub FindModeSendsNoReplaceTextAndUseChoosesTheAlgorithm()
        Using dialog As New BxSearchDialog()
            dialog.SearchText = "a.b"
            dialog.ReplaceText = "x"
            Assert.Equal("", dialog.SearchOptions.ReplacePattern)
            Assert.Equal(SearchAlgorithm.FullText, dialog.SearchOptions.FindReplaceMethod)

            Tick(dialog, "BxCheckUse", True)
            CType(Part(Part(dialog, "OptionsPanel"), "ComboBox1"), ComboBox).SelectedIndex = 0
            Assert.Equal(SearchAlgorithm.RegularExpressions, dialog.SearchOptions.FindReplaceMethod)
        End Using
    End Sub

    <Fact>
    Public Sub SharedButtonOfANewButtonPanelIsLabelledForTheReplaceItRaises()
        Dim panelType As Type = GetType(BxSearchDialog).Assembly.GetType("Bridalio.Windows.Forms.BxSearchDialogButtons")
        Using buttons = CType(Activator.CreateInstance(panelType, True), UserControl)
            Dim replaced As Boolean = False
            panelType.GetEvent("ReplaceClicked").AddEventHandler(buttons, New EventHandler(Sub(s, e) replaced = True))
            Dim sharedButton As Button = CType(Part(buttons, "BtnBookmarkReplace"), Button)
            sharedButton.PerformClick()
            Assert.True(replaced)
            Assert.Equal(Bridalio.Localizer.StringProvider.GetStringByID(173, False), sharedButton.Text)
        End Using
    End Sub
End Class
