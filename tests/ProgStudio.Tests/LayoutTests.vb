Imports Bridalio.Progstudio
Imports Bridalio.Software
Imports TD.SandDock
Imports Xunit

''' <summary>Window layouts with open documents: the Window menu's reset and a restart.</summary>
Public Class LayoutTests
    Implements IDisposable

    Private ReadOnly folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "layout-" & IO.Path.GetRandomFileName())

    Public Sub New()
        IO.Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(folder, True)
    End Sub

    ''' <summary>Opens two files (hex files unless told) as File > Open file does; returns the open documents.</summary>
    Private Function OpenTwoDocuments(ByVal ide As BxProgStudio, Optional ByVal extension As String = ".hex") As BxPsEditorContainer()
        For Each name As String In New String() {"a" & extension, "b" & extension}
            Dim path As String = IO.Path.Combine(folder, name)
            IO.File.WriteAllText(path, ":0100000000FF" & vbCrLf & ":00000001FF" & vbCrLf)
            ide.Projectmanager1.OpenFile(path, WindowOpenMethod.OnScreenActivate)
        Next
        Return OpenDocuments(ide)
    End Function

    Private Shared Function OpenDocuments(ByVal ide As BxProgStudio) As BxPsEditorContainer()
        Return ide.SandDockManager1.GetDockControls(DockSituation.Document).OfType(Of BxPsEditorContainer)().ToArray()
    End Function

    <Fact>
    Public Sub ResetWithTwoDocumentsOpenKeepsThem()
        Using main As New MainWindow()
            Dim ide As BxProgStudio = main.Window
            Dim documents As BxPsEditorContainer() = OpenTwoDocuments(ide)
            ide.WindowOutput.Close()

            ide.BtnResetToDefaultWindowLayout.PerformActivate()

            Assert.Equal(2, documents.Length)
            Assert.Equal(documents.OrderBy(Function(d) d.TabText), OpenDocuments(ide).OrderBy(Function(d) d.TabText))
            Assert.Contains(ide.WindowOutput, ide.SandDockManager1.GetDockControls(DockSituation.Docked))
            ' The monitor control is one for the process: it must not go with this window.
            ide.WindowMonitor.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ExitAfterAResetWithSourceFilesOpenDisposesTheirLabelLists()
        Using main As New MainWindow()
            Dim ide As BxProgStudio = main.Window
            Dim editor As BxSourceEditor = DirectCast(OpenTwoDocuments(ide, ".asm")(0).Editor, BxSourceEditor)
            Dim topMenu As SourceEditorTopMenu = editor.ToolBar1.Items.OfType(Of TopMenuLastItem)().Single().ControlButtons
            Dim labels As ComboBox = topMenu.Controls.OfType(Of TD.SandBar.ToolBar)().Single().Items.OfType(Of Bridalio.Windows.Forms.BxSandbarCombobox)().Single().Combobox

            ide.BtnResetToDefaultWindowLayout.PerformActivate()
            ' The reset opens the monitor window again; its control is one for the process.
            ide.WindowMonitor.Close()
            ide.BtnExit.PerformActivate()
            Application.DoEvents()

            ' A list left to the finalizer is laid out as the process ends, and the exit fails.
            Assert.True(labels.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub RestartAfterAnExitWithTwoDocumentsOpenRestoresTheLayout()
        Using main As New MainWindow()
            OpenTwoDocuments(main.Window)
            main.Window.WindowMonitor.Close()
            main.Window.BtnExit.PerformActivate()
            Application.DoEvents()
        End Using
        Settings.Load()

        ' The start restores the layout kept at the exit.
        Using restarted As New BxProgStudio()
            restarted.Show()
            Application.DoEvents()

            Dim docked As DockControl() = restarted.SandDockManager1.GetDockControls(DockSituation.Docked)
            Assert.DoesNotContain(restarted.WindowMonitor, docked)
            Assert.Contains(restarted.WindowOutput, docked)
            Assert.Single(restarted.SandDockManager1.GetDockControls(DockSituation.Document).OfType(Of BxStartPageDocument)())
        End Using
    End Sub

End Class
