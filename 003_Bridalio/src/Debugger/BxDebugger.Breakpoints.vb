Imports Bridalio.MCS51.Assembler

Namespace Bridalio.Progstudio

    Partial Public Class BxDebugger

        ''' <summary>
        ''' Asks every breakpoint that stands on the simulator's program counter whether it stops;
        ''' each of them counts the pass, so all are asked even when one already stops.
        ''' </summary>
        Friend Function BreakpointReached(ByVal emu As MCS51ExtendedSimulator) As Boolean
            Dim list As BxBreakpoints = Breakpoints
            If list Is Nothing OrElse list.Count = 0 Then Return False
            Dim pc As Integer = emu.Memory.ProgramSegment.Programcounter
            Dim entries As IEnumerable(Of DebugInfoEntry) = New DebugInfoEntry() {}
            If _LookupTable IsNot Nothing Then entries = _LookupTable.GetSourceLineMarksAt(pc)
            Return BreakpointReached(list, pc, entries, Function(name As String) SymbolValue(emu, name))
        End Function

        Friend Shared Function BreakpointReached(ByVal list As IEnumerable(Of BxBreakpoint), ByVal programCounter As Integer, ByVal sourceEntries As IEnumerable(Of DebugInfoEntry), ByVal valueOf As Func(Of String, Integer?)) As Boolean
            Dim reached As Boolean = False
            For Each bp As BxBreakpoint In New List(Of BxBreakpoint)(list)
                If bp.IsAt(programCounter, sourceEntries) AndAlso bp.Hit(valueOf) Then reached = True
            Next
            Return reached
        End Function

        ''' <summary>
        ''' The value of a name in a breakpoint condition: a symbol of the last build, else a working
        ''' register R0 to R7 of the active bank; Nothing for an unknown name.
        ''' </summary>
        Friend Function SymbolValue(ByVal emu As MCS51ExtendedSimulator, ByVal name As String) As Integer?
            Dim output As IBuildOutput = Nothing
            If ProgStudio IsNot Nothing Then output = ProgStudio.LastBuildOutput
            If output IsNot Nothing AndAlso output.DebugSymbols IsNot Nothing AndAlso output.DebugSymbols.ContainsKey(name) Then
                Return emu.GetCurrentValue(output.DebugSymbols(name))
            End If
            If name.Length = 2 AndAlso (name(0) = "R"c OrElse name(0) = "r"c) AndAlso name(1) >= "0"c AndAlso name(1) <= "7"c Then
                Return emu.Memory.Rn(AscW(name(1)) - AscW("0"c))
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Lets the views that show register and memory values as numbers draw them again, after
        ''' the number formats of the cells have changed; with reread, the watch lists also fetch
        ''' their values again.
        ''' </summary>
        Friend Sub UpdateSfrHexFormats(ByVal reread As Boolean)
            If ProgStudio Is Nothing Then Return
            If ProgStudio.Watchlists IsNot Nothing Then
                If reread Then ProgStudio.Watchlists.UpdateAllSymbols()
                ProgStudio.Watchlists.Locals.Invalidate(True)
                For index As Integer = 1 To 3
                    ProgStudio.Watchlists(index).Invalidate(True)
                Next
            End If
            If ProgStudio.RamList IsNot Nothing Then ProgStudio.RamList.Invalidate(True)
            If ProgStudio.ExternalRAMWindow IsNot Nothing Then ProgStudio.ExternalRAMWindow.Invalidate(True)
        End Sub

    End Class

End Namespace
