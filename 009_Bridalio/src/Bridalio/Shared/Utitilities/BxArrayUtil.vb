Imports System.Runtime.InteropServices
Imports System.Text
Imports Bridalio.Shared.BxTypes

Namespace Bridalio.Shared.Utitilities
  ''' <summary>
  ''' This class allows you to perform bit manipulations
  ''' </summary>
  Public Class BxArrayUtil

#Region "Interop Declares"

    ''' <summary>
    ''' Lets you compare two arrays really fast (but you can't get more than a Boolean in return...)
    ''' </summary>
    ''' <param name="b1"></param>
    ''' <param name="b2"></param>
    ''' <param name="count"></param>
    ''' <returns></returns>
    <DllImport("msvcrt.dll", ExactSpelling:=True, SetLastError:=True, CharSet:=CharSet.Ansi)>
    Public Shared Function memcmp(ByVal b1 As Byte(), ByVal b2 As Byte(), ByVal count As IntPtr) As Integer
    End Function

#End Region

#Region "Join and Convert Methods"

    ''' <summary>
    ''' Puts elements of anArray into a string, delimited by delimiter
    ''' </summary>
    ''' <param name="anArray"></param>
    ''' <param name="delimiter"></param>
    ''' <returns>the joined string</returns>
    Public Shared Function Join(ByVal anArray As IList, Optional ByVal delimiter As String = ", ") As String
      ' A null element throws on ToString, and an empty list gives "". Example: {1, 2, 3} gives
      ' "1, 2, 3".
      Dim res As New StringBuilder
      If anArray.Count > 0 Then
        res.Append(anArray(0).ToString())
      End If
      For i As Integer = 1 To anArray.Count - 1
        res.Append(delimiter)
        res.Append(anArray(i).ToString())
      Next
      Return res.ToString()
    End Function

    ''' <summary>
    ''' Creates a hex-string from each element in anArray, delimited by delimiter
    ''' </summary>
    ''' <param name="anArray"></param>
    ''' <param name="maxValues">adds "..." to end if more values than maxvalues where found in anarray. set to -1 if all values should be returned</param>
    ''' <param name="delimiter"></param>
    ''' <returns>the joined string</returns>
    Public Shared Function ConvertToHexString(ByVal anArray As Byte(), Optional ByVal maxValues As Integer = -1, Optional ByVal delimiter As String = ", ") As String
      ' Hex writes uppercase digits without leading zeros, and the first value is followed by a
      ' space. Example: {&H0A, &HFF, &H01} with maxValues 2 gives "A , FF...".
      Dim res As New StringBuilder
      Dim numvals As Integer
      Dim suffix As String = ""
      If maxValues = -1 OrElse anArray.Length <= maxValues Then
        numvals = anArray.Length
      Else
        numvals = maxValues
        suffix = "..."
      End If

      If numvals > 0 Then
        res.Append(Hex(anArray(0)) & " ")
      End If
      For i As Integer = 1 To numvals - 1
        res.Append(delimiter)
        res.Append(Hex(anArray(i)))
      Next
      res.Append(suffix)
      Return res.ToString()
    End Function
#End Region

#Region "Buffer Manipulations"

    ''' <summary>
    ''' copies bytes from single byte array to other with offsets
    ''' </summary>
    ''' <param name="src"></param>
    ''' <param name="srcOffset"></param>
    ''' <param name="dst"></param>
    ''' <param name="dstOffset"></param>
    ''' <param name="count">number of bytes to copy</param>
    Public Shared Sub SafeCopy(ByVal src As Byte(),
                               ByVal srcOffset As Integer,
                               ByVal dst As Byte(),
                               ByVal dstOffset As Integer,
                               ByVal count As Integer)
      ' Offsets must lie inside the array, except 0 on an empty array. A count of 0 or less skips
      ' the length checks, and BlockCopy rejects a negative count.
      If src Is Nothing Then Throw New ArgumentNullException("src")
      If dst Is Nothing Then Throw New ArgumentNullException("dst")
      If srcOffset < 0 OrElse (src.Length > 0 AndAlso Not src.Length > srcOffset) Then Throw New ArgumentOutOfRangeException("srcOffset")
      If dstOffset < 0 OrElse (dst.Length > 0 AndAlso Not dst.Length > dstOffset) Then Throw New ArgumentOutOfRangeException("dstOffset")
      If count > 0 AndAlso src.Length - srcOffset < count Then Throw New ArgumentOutOfRangeException("count")
      If count > 0 AndAlso dst.Length - dstOffset < count Then Throw New ArgumentOutOfRangeException("count")
      ' Same array with the destination after the source: bytes are staged in a temporary buffer
      ' so none are overwritten before being read. Example: offsets 0 and 2 with count 4 stage
      ' bytes 0–3 and write them to 2–5.
      If src Is dst Then
        ' matching array detected, so allow an extra copy to succeed on overlapping memory sections (Like Array.Copy does)
        If dstOffset > srcOffset AndAlso srcOffset + count >= dstOffset Then
          Dim internalCopyBuffer(count - 1) As Byte
          System.Buffer.BlockCopy(src, srcOffset, internalCopyBuffer, 0, count)
          System.Buffer.BlockCopy(internalCopyBuffer, 0, dst, dstOffset, count)
          Return
        End If
      End If
      System.Buffer.BlockCopy(src, srcOffset, dst, dstOffset, count)
    End Sub

    ''' <summary>
    ''' Fills a 1024-element template once, then copies it block by block. Array.Copy counts
    ''' elements, so any element type T is filled completely.
    ''' </summary>
    Public Shared Sub SetEachValue(Of T)(ByVal anArray As T(), ByVal aValue As T)
      If anArray Is Nothing Then Throw New ArgumentNullException("anArray")
      Dim tempByteArray As T()
      Dim i As Integer
      Dim tempByteArraySize As Integer = 1024
      ReDim tempByteArray(tempByteArraySize - 1)
      For i = 0 To tempByteArraySize - 1
        tempByteArray(i) = aValue
      Next i

      i = anArray.Length
      ' i becomes the largest multiple of 1024 not above the length, and the remainder is copied
      ' first. Example: length 2500 gives i = 2048 and a 452-element tail.
      i = i - anArray.Length Mod tempByteArraySize
      Array.Copy(tempByteArray, 0, anArray, i, anArray.Length - i)

      ' The end bound i - 1024 is evaluated once before i is reused as the counter, so for 2048
      ' the blocks start at 0 and 1024. Lengths under 1024 skip this loop.
      For i = 0 To i - tempByteArraySize Step tempByteArraySize
        Array.Copy(tempByteArray, 0, anArray, i, tempByteArraySize)
      Next i
    End Sub

    Public Shared Function CreateArray(Of T)(ByVal length As Integer, ByVal initValue As T) As T()
      ' A VB array bound is the upper index, so this creates length + 1 elements; length 4 gives
      ' 5.
      Dim res As T() = New T(length) {}
      SetEachValue(Of T)(res, initValue)
      Return res
    End Function

    ''' <summary>
    ''' sets elements of Array to TextAsc()
    ''' </summary>
    ''' <param name="Array"></param>
    ''' <param name="Offset"></param>
    ''' <param name="Text"></param>
    Public Shared Sub InsertStringIntoArray(ByVal Array() As Byte, ByVal Offset As Integer, ByVal Text As String)
      ' Writes one Asc code per character, then a terminating 0, so Text.Length + 1 bytes from
      ' Offset must fit. Example: "AB" at offset 3 writes 65, 66, 0 at positions 3–5.
      Dim i As Integer
      For i = 0 To Text.Length - 1
        Array(Offset) = Asc(Text.Substring(i, 1))
        Offset += 1
      Next

      Array(Offset) = 0

    End Sub

    ''' <summary>
    ''' converts elements of Array to corresponding number
    ''' </summary>
    ''' <param name="Array"></param>
    ''' <param name="Offset"></param>
    ''' <param name="BytesPerValue"></param>
    ''' <param name="ByteOrder"></param>
    ''' <returns></returns>
    Public Shared Function ConvertArrayToValue(ByVal Array() As Byte, ByVal Offset As Integer, ByVal BytesPerValue As Integer, ByVal ByteOrder As BxByteOrder) As Long
      Dim ConvertArrayToValueRet As Long
      Dim i As Integer

      ' Big endian takes the first byte as most significant. Example: {&H12, &H34} gives &H1234
      ' (4660) big endian and &H3412 (13330) little endian. More than 8 bytes shift the earliest
      ' ones out of the Long.
      If ByteOrder = BxByteOrder.BigEndian Then
        For i = 0 To BytesPerValue - 1
          ConvertArrayToValueRet = (ConvertArrayToValueRet << 8) + Array(Offset + i)
        Next
      Else
        For i = BytesPerValue - 1 To 0 Step -1
          ConvertArrayToValueRet = (ConvertArrayToValueRet << 8) + Array(Offset + i)
        Next
      End If

      Return ConvertArrayToValueRet
    End Function

    ''' <summary>
    ''' converts <paramref name="Value"/> to Array where each element holds part <paramref name="BytesPerWord"/> 
    ''' </summary>
    ''' <param name="Value">The integer to be converted</param>
    ''' <param name="BytesPerWord">2 bytes for integer</param>
    ''' <returns>ConvertIntegerToArrayRet</returns>
    Public Shared Function ConvertIntegerToByteArray(ByVal Value As Integer, ByVal BytesPerWord As Integer) As Byte()
      ' Output is always big endian. Only 1, 2 or 4 bytes are supported, and wider values keep
      ' their low bytes. Example: &H12345 with 2 gives {&H23, &H45}. Each part is masked to 0–255
      ' before the implicit Byte conversion, so negative values do not overflow.
      Dim ConvertIntegerToArrayRet(BytesPerWord - 1) As Byte

      Select Case BytesPerWord
        Case 1
          ConvertIntegerToArrayRet(0) = &HFF And Value
        Case 2
          ConvertIntegerToArrayRet(0) = (Value >> 8) And &HFF
          ConvertIntegerToArrayRet(1) = &HFF And Value
        Case 4
          ConvertIntegerToArrayRet(0) = (Value >> 24) And &HFF
          ConvertIntegerToArrayRet(1) = (Value >> 16) And &HFF
          ConvertIntegerToArrayRet(2) = (Value >> 8) And &HFF
          ConvertIntegerToArrayRet(3) = &HFF And Value
        Case Else : Throw New ArgumentException("Unsupported ArrayLength detected!")
      End Select

      Return ConvertIntegerToArrayRet
    End Function

    Public Shared Sub BitReverser(ByRef Buffer() As Byte)
      Dim i As Integer

      For i = 0 To Buffer.GetUpperBound(0)
        Buffer(i) = BxBitUtilities.ReverseBitsOfByte(Buffer(i))
      Next
    End Sub

    Public Shared Sub FillArray(ByVal Array() As Byte, ByVal value As Byte)
      SetEachValue(Of Byte)(Array, value)
    End Sub

    ''' <summary>
    ''' Fills anArray with random values (bytes)
    ''' </summary>
    ''' <param name="anArray"></param>
    ''' <param name="aSeedValue"></param>
    Public Shared Sub FillWithRandomValues(ByVal anArray As Byte(), ByVal aSeedValue As Integer)
      ' The same seed gives the same bytes on the same runtime. Random is not a cryptographic
      ' source.
      If anArray Is Nothing Then Throw New ArgumentNullException("anArray")
      Dim random As New Random(aSeedValue)
      random.NextBytes(anArray)
    End Sub

#End Region

#Region "CRC Calculations"

    Public Shared Function CalculateMD5(ByVal aByteArray As Byte()) As String
      Return Security.ChecksumProvider.CalculateChecksum(Security.ChecksumProvider.HashAlgorithm.MD5, aByteArray)
    End Function

#End Region

#Region "Compare Methods"

    ''' <summary>
    ''' Compares the contents of two byte arrays for <paramref name="count"/> bytes
    ''' ignoring the offset paramters in the <paramref name="array1"/> array
    ''' </summary>
    ''' <param name="array1">The buffer containing the data to be verified</param>
    ''' <param name="array2">The buffer containing the verify pattern</param>
    ''' <param name="startindex">start of compare a position in the selected array</param>
    ''' <param name="count">number of bytes to be compared</param>
    ''' <returns>-1 on success, otherweise the absolute poisition of the first difference</returns>
    Public Shared Function CompareArraysFast(ByVal array1() As Byte, ByVal array2() As Byte, ByVal startindex As Integer, ByVal count As Integer) As Integer
      'if is faster to compare uint32 vs byte due to optimisation and caching reasons in windows
      Dim pos As Integer
      ' Compares four bytes at a time, then rescans byte by byte from the first differing word, or
      ' from the leftover tail, to return the exact index. Both arrays are read at the same
      ' absolute positions and must hold startindex + count bytes.
      Dim d1, d2 As UInt32
      Dim endoffset As Integer

      endoffset = startindex + count - 1
      ' When this loop completes, pos ends one step past the last word. Example: startindex 0 and
      ' count 10 read words at 0 and 4 and leave pos at 8 for the tail. A count of 0 skips both
      ' loops and returns -1.
      For pos = startindex To endoffset - 3 Step 4
        d1 = BitConverter.ToUInt32(array1, pos)
        d2 = BitConverter.ToUInt32(array2, pos)
        If d1 <> d2 Then
          Exit For
        End If
      Next

      For pos = pos To endoffset
        If array1(pos) <> array2(pos) Then
          Return pos
        End If
      Next

      Return -1
    End Function

    ''' <summary>
    ''' Compares the contents of two byte arrays for <paramref name="count"/> bytes
    ''' ignoring the offset paramters in the <paramref name="array1"/> array
    ''' </summary>
    ''' <param name="array1">The buffer containing the data to be verified</param>
    ''' <param name="array2">The buffer containing the verify pattern</param>
    ''' <param name="startindex">start of compare a position in the selected array</param>
    ''' <param name="count">number of bytes to be compared</param>
    ''' <param name="verifyMask">Verify data with this mask, set to -1 to avoid it.</param>
    ''' <param name="verifyMaskBytesPerWord">number of bytes in the verifyMask. Pass 0 to verify all bytes.</param>
    ''' <returns>-1 on success, otherwise the absolute poisition of the first difference</returns>
    Public Shared Function CompareArraysComplex(ByVal array1() As Byte, ByVal array2() As Byte, ByVal startindex As Integer, ByVal count As Integer, Optional ByVal verifyMask As Integer = -1, Optional ByVal verifyMaskBytesPerWord As Integer = 0) As Integer
      Dim VerifyPos As Integer
      Dim VerifyMaskOffset As Integer
      Dim VerifyMaskBuffer() As Byte

      ' The mask applies to array1 only, so array2 must already hold the masked pattern. A mask of
      ' all ones for the word width, such as 65535 for 2 bytes, takes the unmasked path. For 4
      ' bytes that value as Integer is -1.
      Dim MaskDataDoesNotVerify As Boolean =
        verifyMask = -1 OrElse verifyMask = System.Math.Pow(256, verifyMaskBytesPerWord) - 1

      If verifyMaskBytesPerWord = 0 Then
        MaskDataDoesNotVerify = True
      End If

      If MaskDataDoesNotVerify Then
        Return CompareArraysFast(array1, array2, startindex, count)
      Else
        VerifyMaskOffset = 0
        Dim verifyendoffset As Integer = startindex + count - 1
        ' Mask bytes are requested in little-endian order and cycle per word starting at
        ' startindex, not at index 0.
        VerifyMaskBuffer = Number.ConvertNumberToByteArray(verifyMask, verifyMaskBytesPerWord, BxTypes.BxByteOrder.LittleEndian)

        For VerifyPos = startindex To verifyendoffset
          If (array1(VerifyPos) And VerifyMaskBuffer(VerifyMaskOffset)) <> array2(VerifyPos) Then Return VerifyPos
          If VerifyMaskOffset = verifyMaskBytesPerWord - 1 Then
            VerifyMaskOffset = 0
          Else
            VerifyMaskOffset += 1
          End If
        Next VerifyPos

        Return -1
      End If
    End Function

#End Region

#Region "Creation Tools"

    ''' <summary>
    ''' Creates a new Array from aBuffer and applys the given valueForUndifinedBytes 
    ''' </summary>
    ''' <param name="aBuffer"></param>
    ''' <param name="offset"></param>
    ''' <param name="length"></param>
    ''' <param name="order"></param>
    ''' <param name="bytesPerWord"></param>
    ''' <param name="valueForUndifinedBytes"></param>
    ''' <returns></returns>
    Public Shared Function CreateEndinessAppliedArray(ByVal aBuffer() As Byte, ByVal offset As Integer, ByVal length As Integer, ByVal order As BxTypes.BxByteOrder, ByVal bytesPerWord As Integer, ByVal valueForUndifinedBytes As Byte) As Byte()

      ' Copies length bytes, pads to whole words, then for LittleEndian reverses each word.
      ' Example: length 6 with 4 bytes per word gives 8 bytes, 2 of them padding. A bytesPerWord
      ' of 0 throws on Mod.
      Dim BytesPerRecord As Integer = bytesPerWord
      Dim CurrentOffset As Integer
      Dim RestLength As Integer
      Dim CalculatedAdditionalNeededNullBytes As Integer

      RestLength = length Mod BytesPerRecord
      CalculatedAdditionalNeededNullBytes = BytesPerRecord - RestLength

      Dim MD5VerifyData(length - 1) As Byte
      ' ReDim without Preserve works here only because the copy follows it. New padding bytes
      ' start as 0, so only a nonzero fill value needs the loop.
      If RestLength <> 0 Then ReDim MD5VerifyData(MD5VerifyData.Length + CalculatedAdditionalNeededNullBytes - 1)

      System.Buffer.BlockCopy(aBuffer, offset, MD5VerifyData, 0, length)

      If RestLength > 0 Then
        If valueForUndifinedBytes <> 0 Then
          For i As Integer = (MD5VerifyData.Length - CalculatedAdditionalNeededNullBytes) To MD5VerifyData.Length - 1
            MD5VerifyData(i) = valueForUndifinedBytes
          Next
        End If
      End If

      If order = BxByteOrder.LittleEndian Then
        For CurrentOffset = 0 To MD5VerifyData.Length - 1 Step BytesPerRecord
          ' Padding is reversed with the data, so in the last word it moves to the front: {a, b,
          ' p, p} becomes {p, p, b, a}.
          Array.Reverse(MD5VerifyData, CurrentOffset, BytesPerRecord)
        Next
      End If

      Return MD5VerifyData

    End Function

#End Region

  End Class
End Namespace
