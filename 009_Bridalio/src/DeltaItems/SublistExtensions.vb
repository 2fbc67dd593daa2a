Imports System.Runtime.CompilerServices
Imports Bridalio.Shared.CALTAVEX

Namespace DeltaItems
    ''' <summary>
    ''' Lets a byte-view delta be replaced by the pieces of a BxBinaryDocument range
    ''' (WrappedDocumentDelta.ConvertToSublist). The sublist holds document deltas, which cannot
    ''' join a byte-view list, so their bytes are carried over into byte-view deltas.
    ''' </summary>
    Friend Module SublistExtensions

        Private Const ChunkSize As Integer = 1024 * 1024

        ''' <summary>
        ''' Links the content of the sublist, in order, directly before target. The sublist is
        ''' emptied; target itself stays linked (the caller removes it).
        ''' </summary>
        <Extension()>
        Friend Sub ReplaceDelta(ByVal sublist As BxBinaryDocumentSublist, ByVal target As Delta)
            If sublist Is Nothing Then Throw New ArgumentNullException("sublist")
            If target Is Nothing Then Throw New ArgumentNullException("target")

            ' The sublist's deltas move into a ring of their own, so they can be walked.
            Dim ring As New BxBinaryDocumentSentinelDelta()
            sublist.InsertAfer(ring)

            Dim buffer(ChunkSize - 1) As Byte
            Dim piece As BxBinaryDocumentDelta = ring.NextDelta
            Do Until piece.IsSentinel
                Dim position As Long = 0
                Do While position < piece.Length
                    Dim count As Integer = CInt(Math.Min(CLng(ChunkSize), piece.Length - position))
                    Dim read As Integer = piece.Read(position, buffer, 0, count)
                    If read <= 0 Then Throw New IO.IOException("IO Error while reading data block")
                    Deltas.DeltaBase.FromBytes(buffer, 0, read).InsertBefore(target)
                    position += read
                Loop
                piece = piece.NextDelta
            Loop
        End Sub

    End Module
End Namespace
