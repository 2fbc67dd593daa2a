Imports Bridalio.Localizer

Namespace Bridalio.Progstudio
    Public Class Timer
        Implements ILanguageObserver

        Public Sub New()
            MyBase.New()

            InitializeComponent()
        End Sub

        ''' <summary>
        ''' Upper two bytes of the reload value; only the 32-bit mode uses them.
        ''' </summary>
        Friend _mediumByte, _highestByte As Integer
        Friend _delayMs As Double

        ''' <summary>
        ''' These hold byte values 0 to 255, parsed from two hex digits.
        ''' </summary>
        Private dHi As Double
        Private dLo As Double

        Friend _actualDelayMs As Double

        Public ReadOnly Property HighByte() As Byte
            Get
                Return CType(dHi, Byte)
            End Get
        End Property

        Public ReadOnly Property LoByte() As Byte
            Get
                Return CType(dLo, Byte)
            End Get
        End Property

        ''' <summary>
        ''' Builds one timer's nibble of the 8051 TMOD register: 8 is GATE, 4 is C/T (counter), and
        ''' the low two bits are the mode. Mode 0 (13-bit) leaves the low bits at 0, and both mode-1
        ''' choices write 1.
        ''' </summary>
        Public ReadOnly Property TMOD() As Integer
            Get
                Dim i As Integer
                If RadioGateOn.Checked Then
                    i = 8
                End If
                If TimerMode1_16BitRadioButton.Checked OrElse TimerMode1_32BitRadioButton.Checked Then
                    i = i Or 1
                ElseIf TimerMode2_8BitRadioButton.Checked Then
                    i = i Or 2
                End If

                If RadioCounter.Checked Then
                    i = i Or 4
                End If

                Return i
            End Get
        End Property

        ''' <summary>
        ''' Recomputes every info label, the reload bytes and _actualDelayMs from the delay text,
        ''' the mode and the parent's clock.
        ''' </summary>
        Friend Sub RecalculateTimings()

            ' Text that fails to parse counts as a delay of 0.
            If Not Double.TryParse(TbDelay.Text.Replace(".", System.Globalization.NumberFormatInfo.CurrentInfo.CurrencyDecimalSeparator), System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.CurrentInfo, _delayMs) Then
                _delayMs = 0
            End If

            Dim dTeiler As Double
            Dim dQuarz As Double

            Dim dFrequency As Double = 12
            Dim dOldFre As Double = 24

            ' Without a Generator parent, the defaults of 24 MHz and divider 12 are used.
            Dim p As Generator = TryCast(Me.ParentForm, Generator)

            If Not p Is Nothing Then
                dFrequency = p.Teiler
                dOldFre = p.Quarz
            End If

            ' Cycle frequency in MHz and then in Hz. Example: 24 / 12 = 2 MHz, so one tick
            ' (dTicks) is 0.5 µs.
            dQuarz = dOldFre / dFrequency
            dTeiler = dOldFre * 1000000 / dFrequency

            Dim dTicks As Double = 1 / dTeiler
            Dim dMilliSeconds As Double = (1 / dTeiler) * 1000
            Dim dMicroSeconds As Double = (1 / dTeiler) * 1000000
            Dim dNanoSeconds As Double = (1 / dTeiler) * 1000000000

            CycleFrequencyLabel.Text = dQuarz.ToString("") & " MHz"

            Dim sFuck As String

            If dTicks > 1 Then
                sFuck = dTicks.ToString("") & " s"
            ElseIf dMilliSeconds > 1 Then
                sFuck = dMilliSeconds.ToString("") & " ms"
            ElseIf dMicroSeconds > 1 Then
                sFuck = dMicroSeconds.ToString("") & " µs"
            Else
                sFuck = dNanoSeconds.ToString("") & " ns"
            End If

            ' If no mode button is checked, an 8-bit range applies.
            Dim i As Integer = 8

            If TimerMode0_13BitTimer.Checked Then
                i = 13
            ElseIf TimerMode2_8BitRadioButton.Checked Then
                i = 8
            ElseIf TimerMode1_16BitRadioButton.Checked Then
                i = 16
            ElseIf TimerMode1_32BitRadioButton.Checked Then
                i = 32
            End If

            ' Longest interval, meaning a full 2^i ticks. Example: 65536 * 0.5 µs = 32.768 ms.
            Dim dMin As Double = (Math.Pow(2, i) * dTicks)

            Dim sMin As String
            If dMin / 60 > 1 Then
                sMin = (dMin / 60).ToString("") & " min"
            ElseIf dMin > 1 Then
                sMin = (dMin).ToString("") & " s"
            ElseIf dMin * 1000 > 1 Then
                sMin = (dMin * 1000).ToString("") & " ms"
            ElseIf dMin * 1000000 > 1 Then
                sMin = (dMin * 1000000).ToString("") & " µs"
            Else
                sMin = (dMin * 1000000000).ToString("") & " ns"
            End If

            ' Whole cycles for the requested delay, rounded by CLng and capped at the timer's full
            ' range of 2^i ticks. Example: 20 ms / 0.5 µs = 40000.
            Dim iRel As Long = CLng(Math.Min(Math.Pow(2, i), _delayMs / 1000 / dTicks))

            ' At least one tick.
            iRel = Math.Max(1L, iRel)

            ' At least one tick, so a delay of 0 still reports one cycle.
            Dim dReachable As Double = Math.Max(CDbl(Math.Round(CType(iRel, Decimal))), 1) * dTicks

            Dim sReach As String

            If dReachable > 1 Then
                sReach = dReachable.ToString("") & " s"
            ElseIf dReachable * 1000 > 1 Then
                sReach = (dReachable * 1000).ToString("") & " ms"
            ElseIf dReachable * 1000000 > 1 Then
                sReach = (dReachable * 1000000).ToString("") & " µs"
            Else
                sReach = (dReachable * 1000000000).ToString("") & " ns"
            End If

            ' Deviation in seconds. It is positive when the reachable delay is longer than
            ' requested.
            Dim dAb As Double = ((dReachable * 1000) - Me._delayMs) / 1000
            Dim sDisplayAb As String

            If dAb > 1 Then
                sDisplayAb = dAb.ToString("") & " s"
            ElseIf System.Math.Abs(dAb * 1000) > 1 Then
                sDisplayAb = (dAb * 1000).ToString("") & " ms"
            ElseIf System.Math.Abs(dAb * 1000000) > 1 Then
                sDisplayAb = (dAb * 1000000).ToString("") & " µs"
            Else
                sDisplayAb = (dAb * 1000000000).ToString("") & " ns"
            End If

            MinMaxIntervallLabel.Text = sFuck & " " & "/" & " " & sMin

            ' Deviations above 1 ns (1/1000^3 s) are shown in maroon.
            If Math.Abs(dAb) > 1 / 1000 ^ 3 Then
                IntervalAberranceLabel.ForeColor = Drawing.Color.Maroon
            Else
                IntervalAberranceLabel.ForeColor = Drawing.SystemColors.Highlight
            End If

            IntervalAberranceLabel.Text = sReach & " " & "/" & " " & sDisplayAb

            ' Reload value, so the counter overflows after iRel ticks. Example: 65536 - 40000 =
            ' 25536 = 0x63C0. A capped iRel gives 0.
            Dim iHiLo As Long = CLng(Math.Pow(2, i) - CDbl(Math.Round(CType(iRel, Decimal))))

            ' GetBytes yields the low byte first on little-endian hosts, so the eight hex digits
            ' read low, hi, medium, highest. Example: 25536 gives "C0630000".
            Dim sHex As String = BitConverter.ToString(BitConverter.GetBytes(iHiLo)).Replace("-", "").Substring(0, 8)

            If Me.TimerMode1_32BitRadioButton.Checked Then
                ' The 32-bit mode shows all four bytes, highest first. The other modes show only
                ' hi and lo, as in "0x 63 C0".
                Me.Lbl24BitExt.Text = sHex.Substring(6, 2) & sHex.Substring(4, 2) & " " & sHex.Substring(2, 2) & " " & sHex.Substring(0, 2)
            Else
                Me.Lbl24BitExt.Text = "0x" & " " & sHex.Substring(2, 2) & " " & sHex.Substring(0, 2)
            End If

            Me._mediumByte = System.Int32.Parse(sHex.Substring(4, 2), System.Globalization.NumberStyles.HexNumber)
            Me._highestByte = System.Int32.Parse(sHex.Substring(6, 2), System.Globalization.NumberStyles.HexNumber)
            Me.dHi = System.Int32.Parse(sHex.Substring(2, 2), System.Globalization.NumberStyles.HexNumber)
            Me.dLo = System.Int32.Parse(sHex.Substring(0, 2), System.Globalization.NumberStyles.HexNumber)
            Me._actualDelayMs = dReachable * 1000

        End Sub

        ''' <summary>
        ''' The 32-bit button is not listed here. Choosing it unchecks another mode button in the
        ''' same group, and that button's CheckedChanged triggers the recalculation.
        ''' </summary>
        Private Sub ChangeReloadEventHandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerMode2_8BitRadioButton.CheckedChanged, TimerMode1_16BitRadioButton.CheckedChanged, TimerMode0_13BitTimer.CheckedChanged, RadioGateOn.CheckedChanged, RadioGateOff.CheckedChanged, TbDelay.TextChanged
            RecalculateTimings()
        End Sub

        ''' <summary>
        ''' A delay only applies to timer use, while mode and gate apply to both timer and counter.
        ''' The handler recalculates afterwards so the labels match the new state.
        ''' </summary>
        Private Sub ChangeOrthoganity(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioNotUsed.CheckedChanged, RadioTimer.CheckedChanged, RadioCounter.CheckedChanged

            Dim bUse As Boolean = (Me.RadioTimer.Checked)
            Dim bUseTm As Boolean = (Me.RadioTimer.Checked OrElse Me.RadioCounter.Checked)

            Me.TbDelay.Enabled = bUse
            Me.LblMs.Enabled = bUse
            Me.LblPreloadExtention.Enabled = bUse
            Me.Lbl24BitExt.Enabled = bUse

            Me.RealDelayAberranceHeader.Enabled = bUse
            Me.CycleFrequencyHeader.Enabled = bUse
            Me.CycleFrequencyLabel.Enabled = bUse
            Me.IntervalAberranceLabel.Enabled = bUse
            Me.MinMaxHeader.Enabled = bUse
            Me.MinMaxIntervallLabel.Enabled = bUse

            Me.TimerMode0_13BitTimer.Enabled = bUseTm
            Me.TimerMode1_16BitRadioButton.Enabled = bUseTm
            Me.TimerMode1_32BitRadioButton.Enabled = bUseTm
            Me.TimerMode2_8BitRadioButton.Enabled = bUseTm

            Me.LblExtHint.Enabled = bUseTm

            Me.RadioGateOff.Enabled = bUseTm
            Me.RadioGateOn.Enabled = bUseTm

            ChangeReloadEventHandler(Me, System.EventArgs.Empty)

        End Sub

        Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged

            Me.GroupGeneral.Text = Localizer.StringProvider.Strings.Common.General

            Me.RadioNotUsed.Text = Localizer.StringProvider.Strings.Common.Unused
            Me.RadioTimer.Text = Localizer.StringProvider.Strings.Microcontroller.Timer.Timer
            Me.RadioCounter.Text = Localizer.StringProvider.Strings.Microcontroller.Counter

            Me.GroupGate.Text = Localizer.StringProvider.Strings.Microcontroller.Timer.Gate
            Me.RadioGateOff.Text = Localizer.StringProvider.Strings.Common.Off
            Me.RadioGateOn.Text = Localizer.StringProvider.Strings.Common.On

            GroupMode.Text = Localizer.StringProvider.Strings.Microcontroller.Timer.TimerMode

            Me.TimerMode0_13BitTimer.Text = Localizer.StringProvider.Strings.Microcontroller.Timer.TimerMode0
            Me.TimerMode1_16BitRadioButton.Text = Localizer.StringProvider.Strings.Microcontroller.Timer.TimerMode1
            Me.TimerMode1_32BitRadioButton.Text = Localizer.StringProvider.Strings.Microcontroller.Timer.TimerMode1Extended
            Me.TimerMode2_8BitRadioButton.Text = Localizer.StringProvider.Strings.Microcontroller.Timer.TimerMode2

            Me.LblExtHint.Text = Localizer.StringProvider.Strings.Microcontroller.Timer.ExtendedBySoftware

            Me.GroupInfo.Text = Localizer.StringProvider.Strings.Common.Information

        End Sub

    End Class
End Namespace
