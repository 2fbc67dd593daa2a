' Minimal form of the test bench's step run (issue 16 completes it with the pin measurement).

Partial Public Class BxHardwareTestGui

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs one test step on the selected programmer: sets its supply voltages, waits the settle time
    ''' and checks every pin's measured voltage against its range. True when all pins are in range.
    ''' </summary>
    Private Function PerformTestStep(testStep As BxHardwareTestStep) As Boolean
        Dim programmer As BXProgrammer = UC_Programmer.SelectedBxProgrammer
        If programmer Is Nothing Then Return False
        programmer.SetVoltages(testStep.VppVoltage, 0, testStep.VccVoltage, 0, 0)
        If testStep.WaitTimeBeforeMeasurement > 0 Then Threading.Thread.Sleep(testStep.WaitTimeBeforeMeasurement)
        Dim ok As Boolean = True
        For i As Integer = 0 To testStep.PinVoltage.Length - 1
            If testStep.PinState(i) = BxHardwareTestPinState.NotTested Then Continue For
            Dim v = testStep.PinVoltage(i)
            If v.MeasuredValue < v.MinValue OrElse v.MeasuredValue > v.MaxValue Then ok = False
        Next
        Return ok
    End Function

End Class
