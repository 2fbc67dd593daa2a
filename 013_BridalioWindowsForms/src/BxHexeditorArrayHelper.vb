''' <summary>
''' Writes one byte at a time through the document's indexer.
''' </summary>
Friend Class BxHexeditorArrayHelper

    ' #####################################################################################################
    ' #                                                                                                   #
    ' #   Hilfsfunktionen - Speicherfeld mit typisiertem Wert füllen, ohne Speicherfeld ständig zu ändern #
    ' #                                                                                                   #
    ' #####################################################################################################

    Friend Shared Sub FillByteArray(array As HugeFileDocument, value As Byte, index As Long, length As Long)

        If Not (index <= array.ByteCount AndAlso index >= 0) OrElse Not index <= Integer.MaxValue Then Throw New ArgumentOutOfRangeException("Argumentfehler beim Parameter index.")
        ' Index plus length must stay within Integer.MaxValue so that the CInt bounds of the loop
        ' cannot overflow. A length of 0 passes and writes nothing, and only then may index equal
        ' ByteCount.
        If Not (length >= 0 AndAlso (index + length) <= array.ByteCount) OrElse Not (index + length) <= Integer.MaxValue Then Throw New ArgumentOutOfRangeException("Argumentfehler bei dem Parameter length.")

        For i As Integer = CInt(index) To CInt(index + length) - 1
            array(i) = value
        Next
    End Sub

    ''' <summary>
    ''' Marked non-CLS-compliant because the value parameter is unsigned.
    ''' </summary>
    <CLSCompliant(False)>
    Friend Shared Sub FillByteArrayWithWordValue(array As HugeFileDocument, value As UInt16, index As Long, length As Long)

        If Not (index <= array.ByteCount AndAlso index >= 0) OrElse Not index <= Integer.MaxValue Then Throw New ArgumentOutOfRangeException("Argumentfehler beim Parameter index.")
        If Not (length >= 0 AndAlso (index + length) <= array.ByteCount) OrElse Not (index + length) <= Integer.MaxValue Then Throw New ArgumentOutOfRangeException("Argumentfehler bei dem Parameter length.")

        Dim hiByte As Boolean = True

        ' Wert in Einzelbytes auftrennen: 
        Dim valueHigh As Byte = CType((value >> 8) And &HFF, Byte)
        Dim valueLow As Byte = CType(value And &HFF, Byte)

        For i As Integer = CInt(index) To CInt(index + length) - 1
            ' The pattern always starts with the high byte at index, whatever its alignment. An
            ' odd length ends on a high byte, so &H1234 over 3 bytes gives 12 34 12.
            array(i) = CType(IIf(hiByte, valueHigh, valueLow), Byte)
            hiByte = Not hiByte
        Next
    End Sub

    <CLSCompliant(False)>
    Friend Shared Sub FillByteArrayWithDoubleWordValue(array As HugeFileDocument, value As UInt32, index As Long, length As Long)

        If Not (index <= array.ByteCount AndAlso index >= 0) OrElse Not index <= Integer.MaxValue Then Throw New ArgumentOutOfRangeException("Argumentfehler beim Parameter index.")
        If Not (length >= 0 AndAlso (index + length) <= array.ByteCount) OrElse Not (index + length) <= Integer.MaxValue Then Throw New ArgumentOutOfRangeException("Argumentfehler bei dem Parameter length.")

        Dim byteIndex As Integer = 0

        ' Wert in Einzelbytes auftrennen: 
        Dim dgval(4) As Byte
        dgval(0) = CType((value >> 24) And &HFFUL, Byte)
        dgval(1) = CType((value >> 16) And &HFFUL, Byte)
        dgval(2) = CType((value >> 8) And &HFFUL, Byte)
        dgval(3) = CType(value And &HFFUL, Byte)

        For i As Integer = CInt(index) To CInt(index + length) - 1
            array(i) = dgval(byteIndex)
            ' The cycle restarts at index, and a length that is not a multiple of 4 cuts the last
            ' copy short. &H11223344 over 6 bytes gives 11 22 33 44 11 22.
            byteIndex = (byteIndex + 1) Mod 4
        Next
    End Sub

    <CLSCompliant(False)>
    Friend Shared Sub FillByteArrayWithQuadWordValue(array As HugeFileDocument, value As UInt64, index As Long, length As Long)

        If Not (index <= array.ByteCount AndAlso index >= 0) OrElse Not index <= Integer.MaxValue Then Throw New ArgumentOutOfRangeException("Argumentfehler beim Parameter index.")
        If Not (length >= 0 AndAlso (index + length) <= array.ByteCount) OrElse Not (index + length) <= Integer.MaxValue Then Throw New ArgumentOutOfRangeException("Argumentfehler bei dem Parameter length.")

        Dim byteIndex As Integer = 0

        ' Wert in Einzelbytes auftrennen: 
        Dim dgval(8) As Byte
        dgval(0) = CType((value >> 56) And &HFFUL, Byte)
        dgval(1) = CType((value >> 48) And &HFFUL, Byte)
        dgval(2) = CType((value >> 40) And &HFFUL, Byte)
        dgval(3) = CType((value >> 32) And &HFFUL, Byte)
        dgval(4) = CType((value >> 24) And &HFFUL, Byte)
        dgval(5) = CType((value >> 16) And &HFFUL, Byte)
        dgval(6) = CType((value >> 8) And &HFFUL, Byte)
        dgval(7) = CType(value And &HFFUL, Byte)

        For i As Integer = CInt(index) To CInt(index + length) - 1
            array(i) = dgval(byteIndex)
            ' Same cycle with period 8, high byte first. A length of 3 writes only the top three
            ' bytes of value.
            byteIndex = (byteIndex + 1) Mod 8
        Next
    End Sub

End Class
