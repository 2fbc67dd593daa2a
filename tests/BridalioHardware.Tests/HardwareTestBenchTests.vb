Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Bridalio.Hardware.Simulation
Imports Bridalio.Windows.Forms
Imports Xunit

' The programmer hardware test bench (BxHardwareTestGui, as 010's BxProgrammerTestGUI shows it):
' test steps saved and opened, and a step run on the simulated BX48 measured by the simulated BXT48.
<Collection("Programmer")>
Public Class HardwareTestBenchTests
    Implements IDisposable

    ' Large enough for the bench's anchored lists (Mono's list box fails on a negative height).
    Private ReadOnly mHost As New Form With {.ClientSize = New System.Drawing.Size(560, 840)}
    Private ReadOnly mGui As New BxHardwareTestGui With {.Dock = DockStyle.Fill}

    Public Sub Dispose() Implements IDisposable.Dispose
        mHost.Dispose()
        Simulator.Disconnect()
    End Sub

    ''' <summary>A control of the bench (its fields are the designer's).</summary>
    Private Function Inner(Of T)(name As String) As T
        Return CType(GetType(BxHardwareTestGui).GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(mGui), T)
    End Function

    ''' <summary>Shows the bench with the BX48 chosen as the programmer type and one new test step.</summary>
    Private Sub ShowBenchWithAStep()
        mHost.Controls.Add(mGui)
        mHost.Show()
        Dim types = Inner(Of ComboBox)("cboTestProgrammerType")
        types.SelectedIndex = types.Items.Cast(Of Object).ToList().FindIndex(Function(t) t.ToString().StartsWith("BX48"))
        Inner(Of BxToolStripButton)("AddStepButton").PerformClick()
    End Sub

    ''' <summary>Chooses VPP 12 V and VCC 5 V in the lists the shown step offers.</summary>
    Private Sub ChooseSupplies()
        For Each name In {"cboVpp", "cboVcc"}
            Dim combo = Inner(Of ComboBox)(name)
            Assert.True(combo.Enabled)
            Assert.Equal(-1, combo.SelectedIndex)
            combo.SelectedIndex = 1
        Next
    End Sub

    ''' <summary>Chooses the state of a pin (1-based) in the step's pin table.</summary>
    Private Sub SetPinState(pin As Integer, state As BxHardwareTestPinState)
        Dim combo = CType(Inner(Of FastGrid)("grdPins").Rows(pin - 1).Cells(1), Bridalio.Windows.Forms.Cells.FastComboboxCell)
        combo.SelectedIndex = combo.Items.ToList().FindIndex(Function(i) CType(i, BxHardwareTestPinStateItem).PinState = state)
    End Sub

    <Fact>
    Public Sub TestStepsSavedToAFileAreOpenedAgain()
        ShowBenchWithAStep()
        Inner(Of TextBox)("txtTestStepName").Text = "GND an Pin 2"
        SetPinState(2, BxHardwareTestPinState.GND)
        Inner(Of BxToolStripButton)("AddStepButton").PerformClick()
        ChooseSupplies()
        Inner(Of TextBox)("txtTestStepName").Text = "VCC an Pin 1"
        Inner(Of NumericUpDown)("numWaitTime").Value = 20
        SetPinState(1, BxHardwareTestPinState.VCC)
        Dim file As String = Path.Combine(Path.GetTempPath(), "bxhw-steps-" & Guid.NewGuid().ToString("N") & ".txt")
        GetType(BxHardwareTestGui).GetField("mTestFileName", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(mGui, file)
        Inner(Of BxToolStripButton)("SaveButton").PerformClick()
        Dim steps = Inner(Of ListBox)("lstTestSteps")
        CType(steps.Items(0), BxHardwareTestStep).TestName = "changed"

        Dim recent = Inner(Of BxToolStripDropDownButton)("OpenButton").DropDownItems.Cast(Of ToolStripItem).Single(Function(i) file.Equals(i.Tag))
        recent.PerformClick()

        Assert.Equal(2, steps.Items.Count)
        Dim first = CType(steps.Items(0), BxHardwareTestStep)
        Dim second = CType(steps.Items(1), BxHardwareTestStep)
        Assert.Equal({"GND an Pin 2", "VCC an Pin 1"}, {first.TestName, second.TestName})
        Assert.Equal({0.0, 0.0}, {first.VppVoltage, first.VccVoltage})
        Assert.Equal({12.0, 5.0, 20.0}, {second.VppVoltage, second.VccVoltage, CDbl(second.WaitTimeBeforeMeasurement)})
        Assert.Equal(48, second.PinState.Length)
        Assert.Equal(BxHardwareTestPinState.VCC, second.PinState(0))
        Assert.Equal({4.0, 6.0}, {second.PinVoltage(0).MinValue, second.PinVoltage(0).MaxValue})
        Assert.Equal(BxHardwareTestPinState.GND, first.PinState(1))
        Assert.Equal(0.2, first.PinVoltage(1).MaxValue)
        Assert.Equal(BxHardwareTestPinState.NotTested, first.PinState(0))
        ' A step added after the opened ones takes none of their supplies.
        Inner(Of BxToolStripButton)("AddStepButton").PerformClick()
        ChooseSupplies()
    End Sub

    <Fact>
    Public Sub AStepSetsThePinsAndSuppliesAndChecksEveryPinTheTesterMeasures()
        Environment.SetEnvironmentVariable(BxUsbDeviceManager.SimulatorVariable, "SimulatedProgrammer.dll")
        Environment.SetEnvironmentVariable(SimulatedProgrammerConnection.DevicesVariable, "bx48;bxt48")
        Dim bx48 = SimulatedProgrammerConnection.Devices(0)
        Dim tester = SimulatedProgrammerConnection.Devices(1)
        tester.ChannelRaw(0) = 625   ' pin 1: 5.0 V
        tester.ChannelRaw(1) = 100   ' pin 2: 0.8 V, too much for GND
        ShowBenchWithAStep()
        ChooseSupplies()
        SetPinState(1, BxHardwareTestPinState.VCC)
        SetPinState(2, BxHardwareTestPinState.GND)
        SetPinState(3, BxHardwareTestPinState.DigitalHigh)

        Dim messages = Simulator.MessagesShownBy(Sub() Inner(Of BxToolStripButton)("PerformTestButton").PerformClick())

        Dim results As String = Inner(Of TextBox)("txtTestResults").Text
        Assert.Contains("Pin 2 GND: 0.800V", results)
        Assert.DoesNotContain("Pin 1 ", results)
        Assert.Contains("FEHLERHAFT", results)
        Assert.Single(messages)
        Dim measured = CType(Inner(Of ListBox)("lstTestSteps").Items(0), BxHardwareTestStep).PinVoltage(0).MeasuredValue
        Assert.Equal(5.0, measured, 3)
        ' VPP 12 V and VCC 5 V as the step sets them; pin 3 latched high.
        Assert.Equal({12000, 5000}, {bx48.Voltages(0), bx48.Voltages(2)})
        Assert.Equal(CByte(&H4), bx48.LatchData(0))
    End Sub

End Class
