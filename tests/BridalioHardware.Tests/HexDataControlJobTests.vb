Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Bridalio.Hardware.Simulation
Imports Xunit

' The chip jobs of the hex data control (as 010 creates it) on the simulated programmer.
<Collection("Programmer")>
Public Class HexDataControlJobTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Simulator.Disconnect()
    End Sub

    Private Shared Function NewHexDataControl(programmer As BXProgrammer) As BxHexDataControl
        Dim control As New BxHexDataControl(Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgExpress)
        control.SelectedProgrammer = programmer
        control.SetChipVariant(Simulator.AT89S52, "Atmel AT89S52-24PU")
        Return control
    End Function

    ''' <summary>A member of the control that only its own buttons reach.</summary>
    Private Shared Function Inner(control As BxHexDataControl, name As String) As Object
        Return GetType(BxHexDataControl).GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(control)
    End Function

    <Fact>
    Public Sub RunProgramsTheOpenDocumentIntoTheChip()
        Dim programmer = Simulator.Connect("AT89S52")
        Dim data As Byte() = Simulator.Pattern(300, 2)
        Dim control = NewHexDataControl(programmer)
        control.OpenFile(Simulator.WriteIntelHex(data), Bridalio.Shared.HexFileFormat.Auto)
        Dim finished As Boolean
        AddHandler control.ProcessFinished, Sub() finished = True

        control.RemoteControlRunCommand()

        Assert.True(finished)
        Assert.Null(programmer.JobQueue.LastError)
        Assert.Equal(data, Simulator.Device0().Chip.Memory.Take(data.Length).ToArray())
    End Sub

    <Fact>
    Public Sub ReadButtonReadsTheChipIntoAnEditor()
        Dim programmer = Simulator.Connect("AT89S52")
        Dim chip As SimulatedChip = Simulator.Device0().Chip
        Array.Copy(Simulator.Pattern(chip.Memory.Length, 4), chip.Memory, chip.Memory.Length)
        Dim control = NewHexDataControl(programmer)

        DirectCast(Inner(control, "ReadButton"), ToolStripItem).PerformClick()

        Dim editor = DirectCast(Inner(control, "ActiveHexEditor"), BxHexeditor)
        Assert.NotNull(editor)
        Assert.Equal(chip.Memory, editor.Document.BinaryDocument.ReadAll())
        Assert.False(editor.Readonly)
    End Sub

End Class
