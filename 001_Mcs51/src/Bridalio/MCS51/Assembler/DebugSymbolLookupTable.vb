Namespace Bridalio.MCS51.Assembler

    ''' <summary>
    ''' The debug symbols of a build by name. Names are matched without regard to case, and adding
    ''' a name again replaces its symbol.
    ''' </summary>
    Public Class DebugSymbolLookupTable
        Inherits Dictionary(Of String, DebugSymbol)

        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub

        Public Shadows Sub Add(ByVal name As String, ByVal symbol As DebugSymbol)
            Me(name) = symbol
        End Sub

        ''' <summary>
        ''' The names of the bit symbols at bit address bitNumber, comma separated; empty when
        ''' there is none.
        ''' </summary>
        Public Function GetNamesForBit(ByVal bitNumber As Integer) As String
            Dim names As New List(Of String)
            For Each pair As KeyValuePair(Of String, DebugSymbol) In Me
                Dim memory As MemorySymbol = TryCast(pair.Value, MemorySymbol)
                If memory IsNot Nothing AndAlso memory.SegmentType = MemorySegment.Bit AndAlso memory.Address = bitNumber Then
                    names.Add(pair.Key)
                End If
            Next
            Return String.Join(", ", names)
        End Function

    End Class

End Namespace
