Imports TD.SandDock
Imports Xunit

' A form set up as the program's designer code sets it up: a manager, a tool container
' registered before DockSystemContainer (so the manager builds its dock panel), windows given to
' the manager.
Public Class SandDockTests

    Private Shared Function NewWindow(manager As SandDockManager, name As String) As DockableWindow
        Return New DockableWindow(manager, New TextBox(), name) With {.Name = name, .Guid = Guid.NewGuid()}
    End Function

    Private Shared Function NewDockForm(ByRef manager As SandDockManager, ByRef container As DockContainer) As Form
        Dim form As New Form() With {.Size = New Size(800, 600)}
        manager = New SandDockManager()
        container = New DockContainer() With {.Dock = DockStyle.Left, .Width = 200}
        container.Controls.Add(NewWindow(manager, "Project"))
        container.Controls.Add(NewWindow(manager, "Labels"))
        container.Manager = manager
        form.Controls.Add(container)
        manager.DockSystemContainer = form
        manager.OwnerForm = form
        Return form
    End Function

    <Fact>
    Public Sub WindowClosedWithHideOnlyCanBeOpenedAgain()
        Dim manager As SandDockManager = Nothing
        Dim container As DockContainer = Nothing
        Using form = NewDockForm(manager, container)
            form.Show()
            Dim output = NewWindow(manager, "Output")
            output.CloseAction = DockControlCloseAction.HideOnly
            output.OpenDocked(ContainerDockLocation.Bottom)
            Assert.True(output.IsOpen())
            Dim closing As Integer = 0
            AddHandler manager.DockControlClosing, Sub(sender, e) closing += 1

            ' The dock panel's close button closes the window through its handler.
            output.DockHandler.Pane.CloseActiveContent()

            Assert.Equal(1, closing)
            Assert.False(output.IsOpen())
            Assert.False(output.IsDisposed)
            output.Open()
            Assert.True(output.IsOpen())
            Assert.Equal(WeifenLuo.WinFormsUI.Docking.DockState.DockBottom, output.DockState)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingHandlerThatCancelsKeepsTheWindowOpen()
        Dim manager As SandDockManager = Nothing
        Dim container As DockContainer = Nothing
        Using form = NewDockForm(manager, container)
            form.Show()
            Dim output = NewWindow(manager, "Output")
            output.OpenDocked(ContainerDockLocation.Right)
            AddHandler output.Closing, Sub(sender, e) e.Cancel = True

            output.Close()

            Assert.True(output.IsOpen())
        End Using
    End Sub

    <Fact>
    Public Sub TabbedDocumentIsDisposedWhenClosed()
        Dim manager As SandDockManager = Nothing
        Dim container As DockContainer = Nothing
        Using form = NewDockForm(manager, container)
            form.Show()
            Dim doc As New TabbedDocument() With {.Manager = manager, .Text = "main.asm"}
            doc.Open(WindowOpenMethod.Activate)
            Assert.Contains(doc, manager.GetDockControls(DockSituation.Document))

            doc.Close()

            Assert.True(doc.IsDisposed)
            Assert.DoesNotContain(doc, manager.GetDockControls(DockSituation.Document))
        End Using
    End Sub

    <Fact>
    Public Sub LayoutSetBackRestoresTheWindows()
        Dim manager As SandDockManager = Nothing
        Dim container As DockContainer = Nothing
        Using form = NewDockForm(manager, container)
            form.Show()
            Dim output = NewWindow(manager, "Output")
            Dim memory = NewWindow(manager, "Memory")
            output.OpenDocked(ContainerDockLocation.Bottom)
            memory.OpenDocked(ContainerDockLocation.Right)
            Dim labels = container.Controls(1)
            Dim layout As String = manager.GetLayout()

            ' The user rearranges: closes two windows and moves one.
            output.Close()
            labels.Close()
            memory.DockHandler.DockState = WeifenLuo.WinFormsUI.Docking.DockState.DockLeft

            manager.SetLayout(layout)

            Assert.True(output.IsOpen())
            Assert.Equal(WeifenLuo.WinFormsUI.Docking.DockState.DockBottom, output.DockState)
            Assert.Equal(WeifenLuo.WinFormsUI.Docking.DockState.DockRight, memory.DockState)
            Assert.Equal(2, container.TabControl.TabPages.Count)
            Assert.Contains(labels, manager.GetDockControls(DockSituation.Docked))
        End Using
    End Sub

End Class
