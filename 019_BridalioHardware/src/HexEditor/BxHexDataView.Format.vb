Imports Bridalio.Shared

Partial Public Class BxHexDataView

    ''' <summary>How the size is shown (bytes, bits, or both).</summary>
    Public Property BitNumberStringFormat As BxByteNumberString.ByteNumberStringFormat = BxByteNumberString.ByteNumberStringFormat.BytesWithBitsInParenthesis

End Class
