Imports Bridalio.MCS51.Assembler

Namespace Bridalio.Progstudio

    Partial Public Class BxBreakpoint

        Private mProgStudio As BxProgStudio

        ''' <summary>
        ''' The value of the condition on the last pass, for WhenChanged.
        ''' </summary>
        Private mLastConditionValue As Integer?

        ''' <summary>
        ''' True when the program counter stands on this breakpoint: for a breakpoint in a file, when
        ''' one of the source entries at the address lies on its line; otherwise when the address is
        ''' its address.
        ''' </summary>
        Friend Function IsAt(ByVal programCounter As Integer, ByVal sourceEntries As IEnumerable(Of DebugInfoEntry)) As Boolean
            If Not String.IsNullOrEmpty(mFile) Then
                For Each entry As DebugInfoEntry In sourceEntries
                    If entry.LineNumber = mFileLine AndAlso String.Equals(entry.FilePath, mFile, StringComparison.InvariantCultureIgnoreCase) Then Return True
                Next
                Return False
            End If
            Return mLongAdr = programCounter
        End Function

        ''' <summary>
        ''' Counts a pass over the breakpoint and tells whether the debugger stops on it. A disabled
        ''' breakpoint never stops. The condition is evaluated first (a condition that cannot be
        ''' evaluated lets the breakpoint stop); a pass on which it does not hold is not counted.
        ''' The hit count then decides: None stops on every counted pass, Equal on the pass whose
        ''' count is the target, GreaterOrEqual from that pass on, Multiple on every target-th.
        ''' </summary>
        Friend Function Hit(ByVal valueOf As Func(Of String, Integer?)) As Boolean
            If Not mEnabled Then Return False
            If Not String.IsNullOrEmpty(mCondition) Then
                Dim value As Integer
                If BreakpointCondition.TryEvaluate(mCondition, valueOf, value) Then
                    If mConditionType = BxBreakpointConditionType.WhenChanged Then
                        Dim changed As Boolean = mLastConditionValue.HasValue AndAlso mLastConditionValue.Value <> value
                        mLastConditionValue = value
                        If Not changed Then Return False
                    ElseIf value = 0 Then
                        Return False
                    End If
                End If
            End If
            mCurrentHits += 1
            Select Case mHitCountType
                Case BxHitCountType.Equal
                    Return mCurrentHits = mHitCountTarget
                Case BxHitCountType.GreaterOrEqual
                    Return mCurrentHits >= mHitCountTarget
                Case BxHitCountType.Multiple
                    Return mHitCountTarget > 0 AndAlso mCurrentHits Mod mHitCountTarget = 0
                Case Else
                    Return True
            End Select
        End Function

    End Class

End Namespace
