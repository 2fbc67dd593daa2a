Imports Bridalio.Progstudio

' ------------------------------------------------------------------------------------------------ 
' -- Timer 2
' ------------------------------------------------------------------------------------------------
Namespace Timer2Support
    ''' <summary>
    ''' Advances timer 2 by the clock count passed to each Report call, using TR2, CT2, CPRL2 and
    ''' EXEN2 from the SFR segment.
    ''' </summary>
    Friend Class Timer2Control
        Implements ProgressReporting.IProgressReporter

        Private mvwSFR As SFRSegment
        Protected _previousT2Pin As Boolean
        Private _previousT2EXPin As Boolean
        Public Sub New(ByRef aSFRSegment As SFRSegment)
            mvwSFR = aSFRSegment
        End Sub

        Public Sub Report(ByVal clock As Integer) Implements ProgressReporting.IProgressReporter.Report
            Dim Adjust As Boolean = True

            ' If runs timer 2
            If mvwSFR.TR2 Then
                Dim regValue As Integer = (CInt(mvwSFR.TH2) << 8) Or mvwSFR.TL2

                ' In counter mode only a falling edge on T2 counts, as a single step; with no
                ' edge, nothing is added.
                If mvwSFR.CT2 AndAlso _previousT2Pin AndAlso Not mvwSFR.T2 Then

                    clock = 1
                ElseIf mvwSFR.CT2 Then

                    Adjust = False
                End If
                ' don't increment timer value if not in timer mode
                If Adjust Then
                    Dim val As Integer

                    regValue = regValue + clock
                    val = regValue
                    ' timer 2 overflow ?
                    If regValue > 65535 Then
                        If mvwSFR.CPRL2 Then
                            mvwSFR.TF2 = True
                        Else
                            mvwSFR.TF2 = True

                            Dim vallower As Integer = (CInt(mvwSFR.RCAPH) << 8) Or (mvwSFR.RCAPL)
                            vallower += regValue And &HFFFF
                            val = vallower
                        End If
                    End If

                    mvwSFR.TH2 = CByte((val >> 8) And &HFF)
                    mvwSFR.TL2 = CByte((val) And &HFF)
                End If
            End If
            ' Checked on every call, whether or not TR2 is set: a falling edge on T2EX captures
            ' the timer into RCAP2 or reloads RCAP2 into the timer. EXF2 is set either way.
            If mvwSFR.EXEN2 AndAlso _previousT2EXPin AndAlso Not mvwSFR.T2EX Then
                If mvwSFR.CPRL2 Then
                    mvwSFR.RCAPL = mvwSFR.TL2
                    mvwSFR.RCAPH = mvwSFR.TH2
                Else
                    mvwSFR.TL2 = mvwSFR.RCAPL
                    mvwSFR.TH2 = mvwSFR.RCAPH
                End If
                mvwSFR.EXF2 = True
            End If
            ' remember T2 pin level for edge detection
            _previousT2Pin = mvwSFR.T2
            _previousT2EXPin = mvwSFR.T2EX
        End Sub
    End Class
End Namespace
