Imports TD.SandBar
Imports Xunit

' Bars are shown on a form, as the program shows them; the items are reached through the
' WinForms strip the bar hosts.
Public Class SandBarTests

    Private Shared Function StripOf(bar As ToolBar) As ToolStrip
        Return DirectCast(bar.Controls(0), ToolStrip)
    End Function

    <Fact>
    Public Sub ClickingAToolbarButtonRaisesActivate()
        Using form As New Form()
            Dim bar As New ToolBar()
            Dim button As New ButtonItem() With {.Text = "Build"}
            bar.Items.Add(button)
            form.Controls.Add(bar)
            form.Show()
            Dim activated As Object = Nothing
            AddHandler button.Activate, Sub(sender, e) activated = sender

            StripOf(bar).Items(0).PerformClick()

            Assert.Same(button, activated)
        End Using
    End Sub

    <Fact>
    Public Sub ToolbarShowsItemsAndChangesMadeAfterItIsShown()
        Using form As New Form()
            Dim bar As New ToolBar()
            bar.Items.Add(New ButtonItem() With {.Text = "first"})
            form.Controls.Add(bar)
            form.Show()

            Dim later As New ButtonItem() With {.Text = "second", .BeginGroup = True}
            bar.Items.Add(later)
            later.Enabled = False
            later.Text = "renamed"

            Dim strip = StripOf(bar)
            ' first, separator, second
            Assert.Equal(3, strip.Items.Count)
            Assert.IsType(Of ToolStripSeparator)(strip.Items(1))
            Assert.Equal("renamed", strip.Items(2).Text)
            Assert.False(strip.Items(2).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub OpeningAMenuRaisesBeforePopupAndShowsEntriesAddedThere()
        Using form As New Form()
            Dim bar As New MenuBar()
            Dim fileMenu As New MenuBarItem() With {.Text = "File"}
            fileMenu.Items.Add(New MenuButtonItem("Open"))
            bar.Items.Add(fileMenu)
            form.Controls.Add(bar)
            form.Show()
            Dim recent As New MenuButtonItem("recent.asm")
            Dim popups As Integer = 0
            AddHandler fileMenu.BeforePopup, Sub(sender, e)
                                                 popups += 1
                                                 If Not fileMenu.Items.Contains(recent) Then fileMenu.Items.Add(recent)
                                             End Sub
            Dim opened As Object = Nothing
            AddHandler recent.Activate, Sub(sender, e) opened = sender

            Dim entry = DirectCast(StripOf(bar).Items(0), ToolStripMenuItem)
            entry.ShowDropDown()

            Assert.Equal(1, popups)
            Assert.Equal(2, entry.DropDownItems.Count)
            entry.DropDownItems(1).PerformClick()
            Assert.Same(recent, opened)
            ' The entry knows the menu that holds it.
            Assert.Same(fileMenu, recent.Parent)
            entry.HideDropDown()
        End Using
    End Sub

    <Fact>
    Public Sub ShowOnADropDownMenuItemOpensItsMenu()
        Using form As New Form()
            Dim bar As New ToolBar()
            Dim gear As New DropDownMenuItem() With {.Text = "Options"}
            gear.Items.Add(New MenuButtonItem("Erase"))
            bar.Items.Add(gear)
            form.Controls.Add(bar)
            form.Show()
            Dim popups As Integer = 0
            AddHandler gear.BeforePopup, Sub(sender, e) popups += 1

            CType(gear, TopLevelMenuItemBase).Show()

            Dim button = DirectCast(StripOf(bar).Items(0), ToolStripDropDownButton)
            Assert.Equal(1, popups)
            Assert.True(button.DropDown.Visible)
            button.HideDropDown()
        End Using
    End Sub

    <Fact>
    Public Sub AMenuMadeVisibleWhileTheBarIsShownAppears()
        Using form As New Form()
            Dim bar As New MenuBar()
            Dim godMenu As New MenuBarItem() With {.Text = "God", .Visible = False}
            godMenu.Items.Add(New MenuButtonItem("Flash"))
            bar.Items.AddRange(New ToolbarItemBase() {New MenuBarItem() With {.Text = "File"}, godMenu})
            form.Controls.Add(bar)
            form.Show()

            godMenu.Visible = True
            Application.DoEvents()

            Dim entry = StripOf(bar).Items(1)
            Assert.True(entry.Visible)
            Assert.True(StripOf(bar).DisplayRectangle.Contains(entry.Bounds))
        End Using
    End Sub

End Class
