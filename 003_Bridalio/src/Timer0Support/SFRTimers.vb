Imports Bridalio.Progstudio

Namespace Timer0Support
    Friend Class Timer0Control
        Inherits TimerCore.TimerBase

        Public Overrides Function GetMode() As Integer
            ' Timer 0's mode is in TMOD bits 0 and 1.
            Return _sfr(137) And 3
        End Function

        Public Sub New(ByRef aSFRSegment As SFRSegment)
            MyBase.New(aSFRSegment)
        End Sub

        Protected Overrides Sub CreateCounters()
            _modes(0) = New Mode0Counters.Mode0Counter(Me)
            _modes(1) = New Mode1Counters.Mode1Counter(Me)
            _modes(2) = New Mode2Counters.Mode2Counter(Me)
            _modes(3) = New Mode3Counters.Mode3Counter(Me)
        End Sub
        Public Overrides Function IsCounterMode() As Boolean
            ' TMOD bit 2 selects counter mode and bit 3 is GATE; the INT0 and T0 pins are P3 bits
            ' 2 and 4.
            Return (_sfr(137) And 4) > 0
        End Function
        Public Overrides Function IsGated() As Boolean
            Return (_sfr(137) And 8) > 0
        End Function

        Public Overrides Function IsIntPin() As Boolean
            Return (_sfr(176) And 4) > 0
        End Function
        Public Overrides Function IsOverflowFlag() As Boolean
            ' TCON bit 5 is TF0 and bit 4 is TR0.
            Return (_sfr(136) And 32) > 0
        End Function

        Public Overrides Sub SetOverflowFlag(ByVal value As Boolean)
            If value Then
                _sfr(136) = CByte(Me._sfr(136) Or 32)
            Else
                _sfr(136) = CByte(Me._sfr(136) And Not 32)
            End If

        End Sub

        Public Overrides Function GetTh() As Byte
            Return (_sfr(140))
        End Function

        Public Overrides Sub SetTh(ByVal value As Byte)
            _sfr(140) = value
        End Sub

        Public Overrides Function GetTl() As Byte
            Return (_sfr(138))
        End Function

        Public Overrides Sub SetTl(ByVal value As Byte)
            _sfr(138) = value
        End Sub

        Friend Overrides Function IsCountPin() As Boolean
            Return (_sfr(176) And 16) > 0
        End Function

        Public Overrides Function IsRunning() As Boolean
            Return (_sfr(136) And 16) > 0
        End Function

        Public Overrides Sub Report(ByVal clock As Integer)
            ' With GATE set, timer 0 advances only while INT0 is high, and always only while TR0
            ' is set.
            If Not Me._sfr.Gate_Timer0 OrElse Me._sfr.INT0 Then
                If Me._sfr.TR0 Then
                    _modes(Me.GetMode()).Increment(Me.CountEdge(clock))
                End If
            End If
            ' Stored on every call, even while stopped, so the next edge check compares against
            ' the current pin level.
            _previousPinState = _sfr.T0
        End Sub


    End Class
End Namespace

Namespace Timer1Support
    Friend Class Timer1Control
        Inherits TimerCore.TimerBase

        Public Overrides Function GetMode() As Integer
            ' Timer 1's mode is in TMOD bits 4 and 5.
            Return (CInt(CType(_sfr(137) >> 4 And &H3, Byte)))
        End Function

        Public Sub New(ByRef aSFRSegment As SFRSegment)
            MyBase.New(aSFRSegment)

        End Sub
        Protected Overrides Sub CreateCounters()
            _modes(0) = New Mode0Counters.Mode0Counter(Me)
            _modes(1) = New Mode1Counters.Mode1Counter(Me)
            _modes(2) = New Mode2Counters.Mode2Counter(Me)
            _modes(3) = New Mode3Counters.Mode3Counter(Me)

        End Sub
        ''' <summary>
        ''' TMOD bit 7 is GATE and bit 6 selects counter mode; TCON bit 7 is TF1 and bit 6 is TR1;
        ''' P3 bit 5 is T1 and bit 3 is INT1.
        ''' </summary>
        Public Overrides Function IsGated() As Boolean
            Return (_sfr(137) And &H80) > 0
        End Function

        Public Overrides Function IsCounterMode() As Boolean
            Return (_sfr(137) And &H40) > 0
        End Function

        Public Overrides Function IsOverflowFlag() As Boolean
            Return (_sfr(136) And &H80) > 0
        End Function

        Public Overrides Sub SetOverflowFlag(ByVal value As Boolean)
            If value Then
                _sfr(136) = CByte(_sfr(136) Or &H80)
            Else
                _sfr(136) = CByte(_sfr(136) And Not &H80)
            End If
        End Sub

        Public Overrides Function GetTh() As Byte
            Return (_sfr(141))
        End Function

        Public Overrides Sub SetTh(ByVal value As Byte)
            _sfr(141) = value
        End Sub

        Public Overrides Function GetTl() As Byte
            Return (_sfr(139))
        End Function

        Public Overrides Sub SetTl(ByVal value As Byte)
            _sfr(139) = value
        End Sub
        Friend Overrides Function IsCountPin() As Boolean
            Return (_sfr(176) And 32) > 0
        End Function
        Public Overrides Function IsIntPin() As Boolean
            Return (_sfr(176) And 8) > 0
        End Function

        Public Overrides Function IsRunning() As Boolean
            Return (_sfr(136) And 64) > 0
        End Function

        Public Overrides Sub Report(ByVal clock As Integer)
            ' AndAlso binds tighter than OrElse. The test is ((not gated or INT1) and TR1) or
            ' timer 0 in mode 3, so timer 1 advances regardless of TR1 while timer 0 is in mode 3.
            If (Me._sfr.Gate_Timer1 = False OrElse Me._sfr.INT1) AndAlso Me._sfr.TR1 OrElse Me.IsMode3() Then
                Me._modes(Me.GetMode()).Increment(Me.CountEdge(clock))
            End If
            _previousPinState = _sfr.T1
        End Sub

    End Class
End Namespace
