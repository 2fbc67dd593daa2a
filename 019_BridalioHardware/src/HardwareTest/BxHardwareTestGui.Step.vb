' The hardware test bench's setup, its step run (pins and supplies set on the programmer, the pins
' measured with the BXT48 tester) and its list of test files opened and saved.

Partial Public Class BxHardwareTestGui

    ''' <summary>The programmer types the test steps are written for (model and hardware version).</summary>
    Private Shared ReadOnly TestProgrammerTypes As BxProgrammerHardwareInfo() = {
        New BxProgrammerHardwareInfo(BxDeviceModel.BX32, "1.00"), New BxProgrammerHardwareInfo(BxDeviceModel.BX32, "2.00"),
        New BxProgrammerHardwareInfo(BxDeviceModel.BX32P, "1.00"), New BxProgrammerHardwareInfo(BxDeviceModel.BX32P, "2.00"),
        New BxProgrammerHardwareInfo(BxDeviceModel.BX40, "1.00"), New BxProgrammerHardwareInfo(BxDeviceModel.BX40, "2.00"),
        New BxProgrammerHardwareInfo(BxDeviceModel.BX48, "1.00")}

    Public Sub New()
        InitializeComponent()
        cboTestProgrammerType.Items.AddRange(TestProgrammerTypes)
        cboTestProgrammerType.Enabled = True
        Dim openItem As New ToolStripMenuItem("Öffnen...")
        AddHandler openItem.Click, AddressOf btnTestOpen_Activate
        OpenButton.DropDownItems.Add(openItem)
    End Sub

    ''' <summary>Lists a test file opened or saved in the drop-down of the open button (once).</summary>
    Private Sub AddRecentTestFile(fileName As String)
        For Each existing As ToolStripItem In OpenButton.DropDownItems
            If String.Equals(TryCast(existing.Tag, String), fileName, StringComparison.OrdinalIgnoreCase) Then Return
        Next
        Dim item As New ToolStripMenuItem(IO.Path.GetFileName(fileName)) With {.Tag = fileName, .ToolTipText = fileName}
        AddHandler item.Click, AddressOf OpenLastFile
        OpenButton.DropDownItems.Add(item)
    End Sub

    ''' <summary>
    ''' Runs one test step on the selected programmer: connects the pins as the step sets them (GND,
    ''' VCC, VPP, digital with the high ones latched high), sets its supply voltages, waits the settle
    ''' time and measures every tested pin with the BXT48 (channel = pin - 1). The measured values go
    ''' into the step; each pin outside its range is written to the results. True when all are in range.
    ''' </summary>
    Private Function PerformTestStep(testStep As BxHardwareTestStep) As Boolean
        Dim programmer As BXProgrammer = UC_Programmer.SelectedBxProgrammer
        If programmer Is Nothing Then Return False
        Dim tester As BXT48 = BxUsbDeviceManager.Singleton.BXT48
        If tester Is Nothing Then
            txtTestResults.Text &= testStep.TestName & ": Bitte das Testgerät BXT48 Bamesso anschließen!" & System.Environment.NewLine
            Return False
        End If

        Dim pinCount As Integer = testStep.PinState.Length
        Dim modes As New Dictionary(Of Integer, Integer)
        Dim latch((pinCount + 7) \ 8 - 1) As Byte
        Dim channels As New List(Of Byte)
        For i As Integer = 0 To pinCount - 1
            Select Case testStep.PinState(i)
                Case BxHardwareTestPinState.GND : modes(i + 1) = 0
                Case BxHardwareTestPinState.VCC : modes(i + 1) = 1
                Case BxHardwareTestPinState.VPP : modes(i + 1) = 2
                Case BxHardwareTestPinState.DigitalLow, BxHardwareTestPinState.DigitalHigh
                    modes(i + 1) = 3
                    If testStep.PinState(i) = BxHardwareTestPinState.DigitalHigh Then latch(i \ 8) = CByte(latch(i \ 8) Or (1 << (i Mod 8)))
            End Select
            If testStep.PinState(i) <> BxHardwareTestPinState.NotTested Then channels.Add(CByte(i))
        Next

        Dim ok As Boolean = True
        Try
            programmer.DeactivatePinDriver(True)
            programmer.ConnectPins(modes, pinCount)
            programmer.SetVoltages(testStep.VppVoltage, 0, testStep.VccVoltage, 0, 0)
            If modes.ContainsValue(2) Then programmer.SetVppDriver(True)
            programmer.DirectLatchAccess(latch)
            If testStep.WaitTimeBeforeMeasurement > 0 Then Threading.Thread.Sleep(testStep.WaitTimeBeforeMeasurement)
            If channels.Count = 0 Then Return True

            Dim values As Double() = tester.MeasureValue(channels.ToArray(), 0)
            For k As Integer = 0 To channels.Count - 1
                Dim v As BxPinVoltage = testStep.PinVoltage(channels(k))
                v.MeasuredValue = values(k)
                If v.MeasuredValue < v.MinValue OrElse v.MeasuredValue > v.MaxValue Then
                    ok = False
                    txtTestResults.Text &= String.Format("{0}: Pin {1} {2}: {3:0.000}V ({4:0.000}V - {5:0.000}V)", testStep.TestName, channels(k) + 1,
                                                         testStep.PinState(channels(k)), v.MeasuredValue, v.MinValue, v.MaxValue) & System.Environment.NewLine
                End If
            Next
        Catch ex As Exception
            txtTestResults.Text &= testStep.TestName & ": " & ex.Message & System.Environment.NewLine
            Return False
        End Try
        Return ok
    End Function

End Class
