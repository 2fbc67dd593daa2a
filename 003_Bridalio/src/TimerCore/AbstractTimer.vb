Imports Bridalio.Progstudio

Namespace TimerCore
    ''' <summary>
    ''' Shared logic for timers 0 and 1. Subclasses map TH, TL, flags and pins to their own SFR
    ''' bits. _modes is indexed by the TMOD mode, 0 to 3.
    ''' </summary>
    Friend MustInherit Class TimerBase
        Implements ProgressReporting.IProgressReporter

        Protected _previousPinState As Boolean
        Friend _sfr As SFRSegment
        Protected _modes() As TimerCounters.TimerModeCounter

        Public MustOverride Sub Report(ByVal clock As Integer) Implements ProgressReporting.IProgressReporter.Report

        Protected Sub New(ByRef aSFRSegment As SFRSegment)
            _sfr = aSFRSegment
            ' The array must exist before CreateCounters runs. That override runs before the
            ' subclass constructor body, so it may touch only _modes and the parent.
            ReDim _modes(4 - 1)
            CreateCounters()

        End Sub
        Public Function IsMode3() As Boolean
            ' Reads timer 0's mode bits even when called on timer 1. The mode 0, 1 and 2 counters
            ' use this to leave the overflow flag alone while timer 0 is in mode 3.
            Return (_sfr(137) And 3) = 3
        End Function

        ''' <summary>
        ''' In counter mode the clock is replaced by 1 on a falling edge of the count pin and 0
        ''' otherwise. In timer mode it passes through. This relies on Report storing the pin level
        ''' after every call.
        ''' </summary>
        Protected Function CountEdge(ByVal clock As Integer) As Integer
            If IsCounterMode() Then
                If (Me._previousPinState = True) And IsCountPin() = False Then
                    clock = 1
                Else
                    clock = 0
                End If
            End If

            Return clock
        End Function

        Public MustOverride Function GetMode() As Integer
        Public MustOverride Function IsCounterMode() As Boolean
        Public MustOverride Function IsRunning() As Boolean
        Friend MustOverride Function IsCountPin() As Boolean
        Public MustOverride Function IsGated() As Boolean
        Public MustOverride Function IsIntPin() As Boolean

        Public MustOverride Function GetTl() As Byte
        Public MustOverride Sub SetTl(ByVal value As Byte)
        Public MustOverride Function GetTh() As Byte
        Public MustOverride Sub SetTh(ByVal value As Byte)
        Public MustOverride Function IsOverflowFlag() As Boolean
        Public MustOverride Sub SetOverflowFlag(ByVal value As Boolean)
        Protected MustOverride Sub CreateCounters()

    End Class
End Namespace


Namespace TimerCounters
    Friend MustInherit Class TimerModeCounter
        Protected _timer As TimerCore.TimerBase
        Public MustOverride Sub Increment(ByVal aValue As Integer)
        Protected Sub New(ByRef aParent As ProgressReporting.IProgressReporter)
            ' The parent must be a TimerBase, or the cast throws.
            _timer = CType(aParent, TimerCore.TimerBase)
        End Sub
        Protected Function GetTimerIndex() As Integer
            ' Any timer other than Timer0Control is treated as index 1.
            If TypeOf Me._timer Is Timer0Support.Timer0Control Then
                Return 0
            End If
            Return 1
        End Function
    End Class
End Namespace

Namespace Mode0Counters
    Friend Class Mode0Counter
        Inherits TimerCounters.TimerModeCounter
        Public Sub New(ByRef aParent As ProgressReporting.IProgressReporter)
            MyBase.New(aParent)
        End Sub

        Public Overrides Sub Increment(ByVal aValue As Integer)
            Dim regValue As Integer
            Dim high, low As Integer

            With Me._timer

                ' 13-bit counter: TH gives bits 5..12 and the low five bits of TL give bits 0..4;
                ' TL's upper three bits are kept. With TH=0xFF and TL=0x1F, adding 1 gives 0x2000,
                ' which overflows and leaves both parts zero.
                low = (.GetTl() And &H1F)
                high = (CInt(.GetTh()) << 5)
                regValue = high Or low

                regValue += aValue

                If regValue > &H1FFF Then
                    If Not .IsMode3() Then
                        .SetOverflowFlag(True)
                    End If
                End If
                .SetTl(CByte(((.GetTl() And &HE0) Or (regValue And &H1F)) And &HFF))

                .SetTh(CByte(((regValue >> 5) And &HFF)))
            End With

        End Sub
    End Class
End Namespace

Namespace Mode1Counters
    Friend Class Mode1Counter
        Inherits TimerCounters.TimerModeCounter

        Public Sub New(ByRef aParent As ProgressReporting.IProgressReporter)
            MyBase.New(aParent)
        End Sub

        Public Overrides Sub Increment(ByVal aValue As Integer)
            Dim regValue As Integer
            Dim high, low As Integer

            With Me._timer

                low = .GetTl()
                high = (CInt(.GetTh()) << 8)
                regValue = high Or low

                regValue += aValue

                ' 16-bit counter: 0xFFFF + 2 overflows and leaves TH=0x00, TL=0x01.
                If regValue > &HFFFF Then
                    If Not .IsMode3() Then
                        .SetOverflowFlag(True)
                    End If
                End If

                .SetTl(CByte(regValue And &HFF))
                .SetTh(CByte(((regValue >> 8) And &HFF)))
            End With
        End Sub
    End Class
End Namespace

Namespace Mode2Counters
    Friend Class Mode2Counter
        Inherits TimerCounters.TimerModeCounter
        Public Sub New(ByRef aParent As ProgressReporting.IProgressReporter)
            MyBase.New(aParent)
        End Sub

        Public Overrides Sub Increment(ByVal aValue As Integer)
            Dim regValue As Integer
            With Me._timer
                regValue = .GetTl()
                regValue += aValue

                ' 8-bit auto-reload: on overflow TL becomes TH plus the excess. With TH=0xF0 and
                ' TL=0xFF, adding 2 gives TL=0xF1.
                If regValue > 255 Then
                    If Not .IsMode3() Then
                        .SetOverflowFlag(True)
                    End If

                    .SetTl(CByte((.GetTh() + (regValue And &HFF)) And &HFF))
                Else
                    .SetTl(CByte((regValue And &HFF)))
                End If
            End With
        End Sub

    End Class
End Namespace

Namespace Mode3Counters
    Friend Class Mode3Counter
        Inherits TimerCounters.TimerModeCounter

        Public Sub New(ByRef aParent As ProgressReporting.IProgressReporter)
            MyBase.New(aParent)
        End Sub

        Public Overrides Sub Increment(ByVal aValue As Integer)
            ' Only timer 0 counts here; for timer 1, Increment does nothing.
            If Me.GetTimerIndex() = 0 Then
                Dim regValue As Integer

                With Me._timer

                    regValue = .GetTl()
                    regValue += aValue

                    If regValue > 255 Then
                        .SetOverflowFlag(True)
                    End If

                    .SetTl(CByte(regValue And &HFF))

                    ' TH0 counts the same clock as a second 8-bit counter, gated by TCON bit 6,
                    ' and its overflow sets TCON bit 7 instead of timer 0's flag.
                    If Me.IsTimer1Running() Then
                        Dim rval As Integer
                        rval = .GetTh()
                        rval += aValue

                        If rval > 255 Then
                            Me.SetTimer1Running(True)
                        End If

                        .SetTh(CByte(rval And &HFF))
                    End If
                End With
            End If

        End Sub

        Protected Function IsTimer1Running() As Boolean
            Return (Me._timer._sfr(136) And 64) > 0
        End Function

        Protected Sub SetTimer1Running(ByVal value As Boolean)
            ' Bit 7 is cleared first, so passing False leaves it cleared.
            Me._timer._sfr(136) = CByte(Me._timer._sfr(136) And &H7F)


            If value Then
                Me._timer._sfr(136) = CByte(Me._timer._sfr(136) Or &H80)
            End If
        End Sub


    End Class
End Namespace
