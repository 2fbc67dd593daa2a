' The hardware test bench's data: test steps, pin voltages, voltage and pin state choices.

''' <summary>
''' One step of a programmer hardware test: the supply voltages, the state each socket pin is driven
''' to and the voltage range expected (and measured) at each pin.
''' </summary>
Public Class BxHardwareTestStep

    Public Sub New(pinCount As Integer)
        ReDim PinState(pinCount - 1)
        ReDim PinVoltage(pinCount - 1)
        For i As Integer = 0 To pinCount - 1
            PinVoltage(i) = New BxPinVoltage
        Next
    End Sub

    Public Property TestName As String = ""
    Public Property VppVoltage As Double
    Public Property VccVoltage As Double
    Public Property Bx40Mode16Bit As Boolean
    ''' <summary>The time the pins settle before they are measured, in ms.</summary>
    Public Property WaitTimeBeforeMeasurement As Integer
    Public PinState As BxHardwareTestPinState()
    Public PinVoltage As BxPinVoltage()

    Public Function Clone() As BxHardwareTestStep
        Dim copy As New BxHardwareTestStep(PinState.Length)
        copy.TestName = TestName
        copy.VppVoltage = VppVoltage
        copy.VccVoltage = VccVoltage
        copy.Bx40Mode16Bit = Bx40Mode16Bit
        copy.WaitTimeBeforeMeasurement = WaitTimeBeforeMeasurement
        Array.Copy(PinState, copy.PinState, PinState.Length)
        For i As Integer = 0 To PinVoltage.Length - 1
            copy.PinVoltage(i) = New BxPinVoltage With {.MinValue = PinVoltage(i).MinValue, .MaxValue = PinVoltage(i).MaxValue, .MeasuredValue = PinVoltage(i).MeasuredValue}
        Next
        Return copy
    End Function

    Public Overrides Function ToString() As String
        Return TestName
    End Function

End Class

''' <summary>The voltage range expected at a pin and the voltage measured there.</summary>
Public Class BxPinVoltage
    Public Property MinValue As Double
    Public Property MaxValue As Double
    Public Property MeasuredValue As Double
End Class

''' <summary>A supply voltage to choose: its nominal value and the range accepted around it.</summary>
Public Class BxVoltageItem

    ''' <summary>A nominal voltage accepted within plus and minus tolerance.</summary>
    Public Sub New(nominalValue As Double, tolerance As Double)
        Me.New(nominalValue, nominalValue - tolerance, nominalValue + tolerance)
    End Sub

    ''' <summary>A nominal voltage accepted from minValue to maxValue.</summary>
    Public Sub New(nominalValue As Double, minValue As Double, maxValue As Double)
        Me.NominalValue = nominalValue
        Me.MinValue = minValue
        Me.MaxValue = maxValue
    End Sub

    Public ReadOnly Property NominalValue As Double
    Public ReadOnly Property MinValue As Double
    Public ReadOnly Property MaxValue As Double

    Public Overrides Function ToString() As String
        Return NominalValue.ToString("0.0") & " V"
    End Function

End Class

''' <summary>A pin state as an entry of a list.</summary>
Public Class BxHardwareTestPinStateItem

    Public Sub New(pinState As BxHardwareTestPinState)
        Me.PinState = pinState
    End Sub

    Public ReadOnly Property PinState As BxHardwareTestPinState

    Public Overrides Function ToString() As String
        Return PinState.ToString()
    End Function

End Class
