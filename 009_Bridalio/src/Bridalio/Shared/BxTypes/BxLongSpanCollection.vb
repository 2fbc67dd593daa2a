Imports System.Collections.ObjectModel

Namespace Bridalio.[Shared].BxTypes
Public Class BxLongSpanCollection
    Inherits Collection(Of BxLongSpanWithTag)

    ''' <summary>
    ''' Highest Last over all spans, or -1 when the collection is empty.
    ''' </summary>
    Private Function LastAddressInSpans() As Long

        Dim LastAddr As Long = -1
        For Each Item As BxLongSpan In Me
            LastAddr = Math.Max(LastAddr, Item.Last)
        Next

        Return LastAddr
    End Function

    Public Function IntersectsWithAnySpan(ByVal address As Long) As Boolean

        For Each sp As BxLongSpanWithTag In Me
            If sp.Intersects(address) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns -1 when every span ends before StartAddress. Example: spans 0..9 and 20..29 with
    ''' StartAddress 5 give 20. The loop runs once in collection order.
    ''' </summary>
    Public Function NextAddressInSpans(ByVal StartAddress As Long) As Long
        Dim NextAddr As Long = LastAddressInSpans()

        If NextAddr < StartAddress Then
            Return -1
        End If

        For Each Item As BxLongSpanWithTag In Me
            If Item.Intersects(NextAddr) Then
                NextAddr = Math.Max(Item.First, StartAddress)
            End If
            If Item.Start > StartAddress Then
                NextAddr = Math.Min(NextAddr, Item.Start)
            End If
        Next

        Return NextAddr
    End Function

    ''' <summary>
    ''' One pass in collection order: each span holding the candidate moves it to that span's Last +
    ''' 1. Spans 10..14 and 15..19 in that order turn 12 into 20. A span already checked is not
    ''' checked again after the candidate moves.
    ''' </summary>
    Public Function NextAddressOutsideSpans(ByVal StartAddress As Long) As Long

        Dim NextAddr As Long = StartAddress
        For Each Item As BxLongSpanWithTag In Me
            If Item.Intersects(NextAddr) Then

                NextAddr = Item.Last + 1

            End If
        Next

        Return NextAddr

    End Function

    ''' <summary>
    ''' Returns -1 when every span ends before StartAddress.
    ''' </summary>
    Public Function LastAddressInSpans(ByVal StartAddress As Long) As Long
        Dim LastAddr As Long = LastAddressInSpans()

        If LastAddr < StartAddress Then
            Return -1
        End If

        For Each Item As BxLongSpanWithTag In Me
            If Item.Intersects(LastAddr) Then
                LastAddr = Math.Max(LastAddr, Item.Last)
            End If
        Next

        Return LastAddr
    End Function

End Class
End Namespace
