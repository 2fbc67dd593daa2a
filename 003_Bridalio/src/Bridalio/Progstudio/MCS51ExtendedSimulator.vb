Imports Bridalio.MCS51.Assembler

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Extends the <see cref="MCS51Simulator"/> by providing access to the variables of the debugsymbols.
    ''' </summary>
    Public Class MCS51ExtendedSimulator
        Inherits MCS51Simulator

        ''' <summary>
        ''' Gets the current value for the <paramref name="debugSymbol"/>.
        ''' </summary>
        ''' <param name="debugSymbol">The symbol to get the value for.</param>
        ''' <returns>The current value of the symbol.</returns>
        Public Function GetCurrentValue(ByVal debugSymbol As DebugSymbol) As Integer
            ' Symbol kinds are tried in this order. A symbol of any other kind yields 0.
            If debugSymbol Is Nothing Then Throw New ArgumentNullException(NameOf(debugSymbol))
            Dim constantSymbol As ConstantSymbol
            Dim dPTRSymbol As DPTRSymbol
            Dim result As Integer
            Dim memorySymbol As MemorySymbol = TryCast(debugSymbol, MemorySymbol)
            If memorySymbol IsNot Nothing Then Return CInt(ReadCurrentMemoryValue(memorySymbol))
            constantSymbol = TryCast(debugSymbol, ConstantSymbol)
            If constantSymbol IsNot Nothing Then Return constantSymbol.Value
            Dim r As RegisterSymbol = TryCast(debugSymbol, RegisterSymbol)
            ' Reads through the register bank currently selected in PSW.
            If r IsNot Nothing Then Return Memory.Rn(r.Register)

            dPTRSymbol = TryCast(debugSymbol, DPTRSymbol)
            If dPTRSymbol IsNot Nothing Then Return Me.DPTR

            Return result
        End Function

        ''' <summary>
        ''' Gets the current memory value.
        ''' </summary>
        ''' <param name="memorySymbol">The symbol to get the memory value for.</param>
        ''' <returns>The current value of the symbol.</returns>
        Public Function ReadCurrentMemoryValue(ByVal memorySymbol As MemorySymbol) As Object
            ' Returns a boxed Integer. Bits give 0 or 1, and unknown segment types give 0.
            If memorySymbol Is Nothing Then Throw New ArgumentNullException(NameOf(memorySymbol))
            Dim result As Integer
            Select Case memorySymbol.SegmentType
                Case MemorySegment.Bit
                    result = CInt(IIf(Memory.BitSegment(memorySymbol.Address), 1, 0))
                Case MemorySegment.Data
                    ' Data goes through the combined direct map, so addresses 128 to 255 read
                    ' SFRs.
                    result = Me.Memory(memorySymbol.Address)
                Case MemorySegment.IData
                    ' IData reads the image directly, so addresses 128 to 255 here are indirect
                    ' RAM, not SFRs.
                    result = Memory.IDATASegment(memorySymbol.Address)
                Case MemorySegment.XData
                    result = Memory.ExternalSegment(memorySymbol.Address)

            End Select
            Return result
        End Function

        ''' <summary>
        ''' Writes the current memory value.
        ''' </summary>
        ''' <param name="memorySymbol">The memory symbol to write the value to.</param>
        ''' <param name="value">The value to write.</param>
        ''' <returns>Always 0.</returns>
        Public Function WriteCurrentMemoryValue(ByVal memorySymbol As MemorySymbol, ByVal value As Integer) As Object
            If memorySymbol Is Nothing Then Throw New ArgumentNullException(NameOf(memorySymbol))
            Select Case memorySymbol.SegmentType
                Case MemorySegment.Bit
                    ' Any positive value sets the bit; zero or a negative value clears it.
                    ' Example: 5 gives True, -3 gives False.
                    Memory.BitSegment(memorySymbol.Address) = Math.Min(1, Math.Max(value, 0)) <> 0
                Case MemorySegment.Data
                    Me.Memory(memorySymbol.Address) = CByte(value)
                Case MemorySegment.IData
                    Memory.IDATASegment(memorySymbol.Address) = CByte(value)
                Case MemorySegment.XData
                    Memory.ExternalSegment(memorySymbol.Address) = CByte(value)
            End Select
            Dim result As Integer
            Return result
        End Function

        ''' <summary>
        ''' Sets the current value of the <paramref name="debugSymbol"/>.
        ''' </summary>
        ''' <param name="debugSymbol">The symbol to set the value for.</param>
        ''' <param name="value">The value to set.</param>
        Public Sub SetCurentValue(ByVal debugSymbol As DebugSymbol, ByVal value As Integer)
            If debugSymbol Is Nothing Then Throw New ArgumentNullException(NameOf(debugSymbol))
            Dim constantSymbol As ConstantSymbol
            Dim dPTRSymbol As DPTRSymbol
            Dim memorySymbol As MemorySymbol = TryCast(debugSymbol, MemorySymbol)
            If memorySymbol IsNot Nothing Then
                WriteCurrentMemoryValue(memorySymbol, value)
                Return
            End If
            constantSymbol = TryCast(debugSymbol, ConstantSymbol)
            ' Constants cannot be written; the call returns without effect.
            If constantSymbol IsNot Nothing Then Return
            Dim r As RegisterSymbol = TryCast(debugSymbol, RegisterSymbol)
            ' Writes into the register bank currently selected in PSW.
            If r IsNot Nothing Then Memory.Rn(r.Register) = CByte(value)
            dPTRSymbol = TryCast(debugSymbol, DPTRSymbol)
            ' Only the low 16 bits reach DPH/DPL.
            If dPTRSymbol IsNot Nothing Then Me.DPTR = value
        End Sub

        ''' <summary>
        ''' Makes a memento of the current machine state.
        ''' </summary>
        ''' <returns>The created memento.</returns>
        Public Function CreateMemento() As EmulatorMemento
            Return New EmulatorMemento(Me)
        End Function

        ''' <summary>
        ''' Restores a formerly made memento.
        ''' </summary>
        ''' <param name="memento">The memento to restore.</param>
        Public Sub SetMemento(ByVal memento As EmulatorMemento)
            memento.Restore(Me)
        End Sub
    End Class

End Namespace
