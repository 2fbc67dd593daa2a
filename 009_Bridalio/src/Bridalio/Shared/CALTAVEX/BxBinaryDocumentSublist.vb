Option Explicit On
Option Strict On

Namespace Bridalio.[Shared].CALTAVEX

''' <summary>
''' this sublist is similiar to a Stack but detached from the document. It is used by inserting and overwriting methods. It is currently not used by clipboard operations.
''' </summary>
Public Class BxBinaryDocumentSublist
    ''' <summary>
    ''' The sentinel is both head and tail of this detached list. An empty list is one whose
    ''' sentinel links only to itself.
    ''' </summary>
    Private ReadOnly _pointerToSentinel As New BxBinaryDocumentSentinelDelta

    Friend Sub New()
        'nothing to do
    End Sub

    Friend Sub Append(aDelta As BxBinaryDocumentDelta)
        ' Inserting before the sentinel puts the delta at the tail.
        aDelta.InsertBefore(_pointerToSentinel)
    End Sub

    Public ReadOnly Property Count As Long
        Get
            Dim p As BxBinaryDocumentDelta = _pointerToSentinel.NextDelta
            Do Until p Is _pointerToSentinel
                count += p.Length
                p = p.NextDelta
            Loop
        End Get
    End Property

    Friend Sub InsertAfer(aNode As BxBinaryDocumentDelta)

        ' Walks backwards from the tail and puts each delta directly after aNode, so the deltas
        ' keep their order. newP is read first because InsertAfter relinks p.
        Dim p As BxBinaryDocumentDelta = _pointerToSentinel.PreviousDelta
        Dim newP As BxBinaryDocumentDelta
        Do Until p.IsSentinel
            newP = p.PreviousDelta
            p.InsertAfter(aNode)
            p = newP

        Loop
    End Sub
End Class
End Namespace
