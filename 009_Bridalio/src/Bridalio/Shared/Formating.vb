Namespace Bridalio.[Shared]
Public Class Formating
    ''' <summary>
    ''' e.g. 12 Days, 2 Hours, 33 Min
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Public Shared Function TimeSpanToHumanReadableString(ByVal value As TimeSpan) As String
        ' Each part is the remainder within its own unit and appears once the total reaches one of
        ' that unit. For example, 90 seconds gives "1 Min, 30 Sec, 0 ms".
        Dim arr As New List(Of String)

        If value.TotalDays >= 1 Then
            If value.Days = 1 Then
                arr.Add(CStr(value.Days) & " Day")
            Else
                arr.Add(CStr(value.Days) & " Days")
            End If
        End If
        If value.TotalHours >= 1 Then
            If value.Hours = 1 Then
                arr.Add(CStr(value.Hours) & " Hour")
            Else
                arr.Add(CStr(value.Hours) & " Hours")
            End If
        End If
        If value.TotalMinutes >= 1 Then
            If value.Minutes = 1 Then
                arr.Add(CStr(value.Minutes) & " Min")
            Else
                arr.Add(CStr(value.Minutes) & " Min")
            End If
        End If

        If value.TotalSeconds >= 1 Then
            If value.Seconds = 1 Then
                arr.Add(CStr(value.Seconds) & " Sec")
            Else
                arr.Add(CStr(value.Seconds) & " Sec")
            End If
        End If

        ' The milliseconds part is added for any positive span, even when Milliseconds is 0. A
        ' zero or negative span gives "".
        If value.TotalMilliseconds > 0 Then
            arr.Add(CStr(value.Milliseconds) & " ms")
        End If

        Return Join(arr.ToArray, ", ")
    End Function

    ''' <summary>
    ''' Direction Right -> Left
    ''' e.g. 11 -> 1011, 3 -> 0000 0011
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Public Shared Function ToBinaryString(ByVal value As Integer,
                                          ByVal bitCount As Integer,
                                          ByVal nibbleSpaces As Boolean) As String
        ' A bitCount of 0 gives an empty string.
        If bitCount < 0 OrElse bitCount > 32 Then
            Throw New ArgumentException("bitCount Parameter muss einen Wert zwischen 0 und 32 haben", NameOf(bitCount))
        End If

        Dim stringBuilder As New System.Text.StringBuilder()
        ' Digits are written from the highest bit down. A space goes before each group of four,
        ' counted from the right, and never at the start. For example, 11 with 6 bits gives "00
        ' 1011".
        For bitSubtration = bitCount - 1 To 0 Step -1
            'Add a space for every new nibble
            If nibbleSpaces AndAlso bitSubtration + 1 <> bitCount AndAlso (bitSubtration + 1) Mod 4 = 0 Then
                stringBuilder.Append(" ")
            End If

            ' Shifting binds tighter than And, so each step reads one bit. A negative value shows
            ' its two's-complement bits.
            stringBuilder.Append(value >> bitSubtration And 1)
        Next
        Return stringBuilder.ToString()
    End Function

    ''' <summary>
    ''' Direction Right -> Left ; e.g. 11 -> 1011 ; 65536 -> 10000000000000000 (2^16)
    ''' This function bypasses the bit size limit of Int32,
    ''' The returned binary string will be exactly as long as required.
    ''' Max Range ulong 2^64-1 ; returned binary string e.g. 1000000000000000000000000000000000000000000000000000000000000000
    ''' </summary>
    ''' <param name="value">the number</param>
    ''' <returns>the string representation</returns>
    <CLSCompliant(False)>
    Public Shared Function ToBinaryString(ByVal value As ULong) As String
        Dim StringBinary As New System.Text.StringBuilder

        'Loops through all 64bits from the ULong.
        For bitSubtration = 63 To 0 Step -1
            ' All 64 digits are written first, and the leading zeros are trimmed afterwards.
            StringBinary.Append(value >> bitSubtration And 1UL)
        Next

        Dim result As String = StringBinary.ToString
        'Removes unneeded leading zeros.
        result = result.TrimStart(New Char() {"0"c})

        ' Zero trims down to an empty string, so "0" is put back.
        If result = String.Empty Then
            result = "0"
        End If

        Return result
    End Function

    ''' <summary>
    ''' e.g. 2,44,254
    ''' </summary>
    ''' <param name="values"></param>
    ''' <returns></returns>
    Public Shared Function ToHexString(ByVal values() As Byte) As String
        If values Is Nothing Then
            Throw New ArgumentException("values")
        End If

        ' The result is upper-case hex with no separators. For example, {2, 44, 254} gives
        ' "022CFE", and an empty array gives "".
        Return BitConverter.ToString(values).Replace("-", "")
    End Function

    ''' <summary>
    ''' This function bypasses the bit size limit of Int32,
    ''' It is similar to the VB function Convert.ToUInt64(string s, 2).
    ''' A string longer than 64 or not made of 0 and 1 throws a NotSupportedException.
    ''' </summary>
    ''' <param name="binaryString"></param>
    ''' <returns></returns>
    <CLSCompliant(False)>
    Public Shared Function BinaryStringToUlong(ByVal binaryString As String) As ULong
        If binaryString Is Nothing Then
            Throw New ArgumentNullException("binaryString")
        End If

        ' An empty string fails the pattern. The limit of 64 digits keeps the value within ULong.
        If Not System.Text.RegularExpressions.Regex.IsMatch(binaryString, "^[01]+$") OrElse binaryString.Length > 64 Then
            Throw New NotSupportedException("parameter binaryString is not a valid")
        End If

        Dim chars() As Char = binaryString.ToCharArray()
        Array.Reverse(chars)

        Dim result As ULong = 0
        Dim add As ULong = 1
        For i = 0 To chars.Length - 1
            If chars(i) = "1"c Then
                result += add
            End If
            ' The doubling is skipped after the last digit. For 64 digits, add ends at 2^63, and
            ' one more doubling would overflow ULong.
            If i < chars.Length - 1 Then
                add *= 2UL
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' e.g. ffe, AABB, 3
    ''' </summary>
    ''' <param name="Numberstring">The number as only containing HEX values (0-9 and A-F)</param>
    ''' <param name="Sucessfully"></param>
    ''' <returns></returns>
    Public Shared Function ConvertToDecimal(ByVal Numberstring As String, ByRef Sucessfully As Boolean) As Integer
        ' The trailing "h" is removed before the prefixes, so "0x1Fh" gives 31. Null, empty or
        ' prefix-only input returns 0 with Sucessfully still True.
        Dim i As Integer
        Sucessfully = True

        If Numberstring Is Nothing Then
            Return 0
        End If

        Numberstring = Numberstring.Trim

        If Numberstring.EndsWith("h", StringComparison.OrdinalIgnoreCase) Then
            Numberstring = Numberstring.Substring(0, Numberstring.Length - 1)
        End If

        If Numberstring.StartsWith("&H", StringComparison.OrdinalIgnoreCase) Then
            Numberstring = Numberstring.Substring(2, Numberstring.Length - 2)
        End If

        If Numberstring.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then
            Numberstring = Numberstring.Substring(2, Numberstring.Length - 2)
        End If

        If Numberstring = "" Then
            Return 0
        End If

        Try
            ' Eight hex digits can turn negative: "FFFFFFFF" parses as -1. Nine or more digits
            ' fail.
            i = Integer.Parse(Numberstring, Globalization.NumberStyles.HexNumber)
        Catch ex As Exception
            ' A modal message box is shown on any parse failure before returning 0.
            MsgBox("The number is invalid! Please use only 0-9 and A-F.")
            Sucessfully = False
            Return 0
        End Try

        Return i
    End Function

    ''' <summary>
    ''' The number as only containing HEX values (0-9 and A-F)
    ''' </summary>
    ''' <param name="Numberstring"></param>
    ''' <returns></returns>
    Public Shared Function ConvertToLongDecimal(ByVal Numberstring As String) As Long
        ' This version has no success flag, so an invalid string returns 0, the same as "0", after
        ' the message box.
        Dim i As Long

        If Numberstring Is Nothing Then
            Return 0
        End If


        Numberstring = Numberstring.Trim

        If Numberstring.EndsWith("h", StringComparison.OrdinalIgnoreCase) Then
            Numberstring = Numberstring.Substring(0, Numberstring.Length - 1)
        End If

        If Numberstring.StartsWith("&H", StringComparison.OrdinalIgnoreCase) Then
            Numberstring = Numberstring.Substring(2, Numberstring.Length - 2)
        End If

        If Numberstring.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then
            Numberstring = Numberstring.Substring(2, Numberstring.Length - 2)
        End If


        If Numberstring = "" Then
            Return 0
        End If

        Try
            i = Long.Parse(Numberstring, Globalization.NumberStyles.HexNumber)
        Catch ex As Exception
            MsgBox("The number is invalid! Please use only 0-9 and A-F.")
            i = 0
        End Try

        Return i
    End Function

    ''' <summary>
    ''' e.g. ffe, a, aabb, 3
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <param name="AddPostfixH"></param>
    ''' <returns></returns>
    Public Shared Function ConvertToHex(ByVal Value As Long, ByVal MinSigns As Integer, ByVal AddPostfixH As Boolean) As String
        ' MinSigns only pads and never truncates. For example, 255 with 4 and AddPostfixH gives
        ' "00FFh". A negative value gives 16 two's-complement digits.
        Dim s As String

        s = Hex(Value)

        While Len(s) < MinSigns
            s = "0" & s
        End While

        If AddPostfixH Then
            s &= "h"
        End If

        Return s
    End Function

    Public Shared Function ConvertToRomanNumber(value As Long) As String
        ' Lower-case letters stand for thousand-fold values, and "Mx"/"Mv" stand for 9000/4000.
        ' For example, 4500 gives "MvD".
        If value < 1 OrElse value > 3999999 Then
            Throw New ArgumentOutOfRangeException("Its not possible to convert value >" & value & "< to a roman number")
        End If

        ' A List keeps insertion order, which the greedy subtraction below depends on.
        Dim dict As New List(Of KeyValuePair(Of Long, String))
        ' caution! add from Biggest to smallest!
        dict.Add(New KeyValuePair(Of Long, String)(1000000, "m"))
        dict.Add(New KeyValuePair(Of Long, String)(900000, "cm"))
        dict.Add(New KeyValuePair(Of Long, String)(500000, "d"))
        dict.Add(New KeyValuePair(Of Long, String)(400000, "cd"))
        dict.Add(New KeyValuePair(Of Long, String)(100000, "c"))
        dict.Add(New KeyValuePair(Of Long, String)(90000, "xc"))
        dict.Add(New KeyValuePair(Of Long, String)(50000, "l"))
        dict.Add(New KeyValuePair(Of Long, String)(40000, "xl"))
        dict.Add(New KeyValuePair(Of Long, String)(10000, "x"))
        dict.Add(New KeyValuePair(Of Long, String)(9000, "Mx"))
        dict.Add(New KeyValuePair(Of Long, String)(5000, "v"))
        dict.Add(New KeyValuePair(Of Long, String)(4000, "Mv"))
        dict.Add(New KeyValuePair(Of Long, String)(1000, "M"))
        dict.Add(New KeyValuePair(Of Long, String)(900, "CM"))
        dict.Add(New KeyValuePair(Of Long, String)(500, "D"))
        dict.Add(New KeyValuePair(Of Long, String)(400, "CD"))
        dict.Add(New KeyValuePair(Of Long, String)(100, "C"))
        dict.Add(New KeyValuePair(Of Long, String)(90, "XC"))
        dict.Add(New KeyValuePair(Of Long, String)(50, "L"))
        dict.Add(New KeyValuePair(Of Long, String)(40, "XL"))
        dict.Add(New KeyValuePair(Of Long, String)(10, "X"))
        dict.Add(New KeyValuePair(Of Long, String)(9, "IX"))
        dict.Add(New KeyValuePair(Of Long, String)(5, "V"))
        dict.Add(New KeyValuePair(Of Long, String)(4, "IV"))
        dict.Add(New KeyValuePair(Of Long, String)(1, "I"))
        Dim result As New System.Text.StringBuilder
        For Each pair As KeyValuePair(Of Long, String) In dict
            While value - pair.Key >= 0
                value -= pair.Key
                result.Append(pair.Value)
            End While
        Next
        Return result.ToString
    End Function

    ''' <summary>
    ''' Bytes are separated by space, comma or semicolon. "0x", "&amp;H" and every lower-case "h"
    ''' are removed. One-digit tokens get a leading zero, so "1, 0A,FF" gives {&amp;H01, &amp;H0A,
    ''' &amp;HFF}. Empty input gives an empty array.
    ''' </summary>
    Public Shared Function GetByteArrayFromHexString(ByVal Text As String) As Byte()
        Dim n As Integer
        Dim a As Integer
        Dim Array As Byte()
        Dim NumberSubStrings(1) As String

        NumberSubStrings(0) = " "
        NumberSubStrings(1) = ","

        Text = Text.Trim.Replace(";", " ").Replace(",", " ")
        Text = Text.Replace("0x", "").Replace("&H", "").Replace("h", "")
        Dim NewNumberPos As Integer = -1

        Text = Text & " "

        n = 0
        Dim Successfully As Boolean

        While n < Text.Length
            Dim TestString As String = Text.Substring(n, 1)

            If (Text.Substring(n, 1) <> " ") Then
                If (NewNumberPos = -1) Then
                    NewNumberPos = n
                End If
            Else
                ' A space right after a single character means a one-digit token. A "0" is
                ' inserted before it so that the characters pair up.
                If (n = NewNumberPos + 1) And (n <> 0) Then
                    Text = Text.Substring(0, NewNumberPos) & "0" & Text.Substring(n - 1, Text.Length - NewNumberPos)
                End If

                NewNumberPos = -1
            End If

            n += 1
        End While

        Text = Text.Replace(" ", "")

        If Text.Length Mod 2 <> 0 Then
            Return Nothing
        End If

        ReDim Array(Text.Length \ 2 - 1)
        a = 0

        n = 0
        While n <= Text.Length - 2
            Array(a) = CByte(ConvertToDecimal(Text.Substring(n, 2), Successfully))

            If Not Successfully Then
                ' Any pair that fails to parse returns Nothing after the message box from
                ' ConvertToDecimal.
                Return Nothing
            End If

            a += 1
            n += 2
        End While

        Return Array
    End Function

    ''' <summary>
    ''' Each byte is formatted, and then the text after the first "}" is cut from the end once. For
    ''' example, the default on {1, 255} gives "01, FF". A Length of -1 means the whole array.
    ''' </summary>
    Public Shared Function GetStringFromByteArray(ByVal buf() As Byte,
                                                  Optional ByVal FormatString As String = "{0:X2}, ",
                                                  Optional ByVal Length As Integer = -1) As String
        Dim sb As New System.Text.StringBuilder()

        If Length > (buf.GetUpperBound(0) + 1) Then
            Throw New ArgumentOutOfRangeException("GetStringFromByteArray: Length overflows array length!")
        End If

        If Length = -1 Then
            Length = buf.GetUpperBound(0) + 1
        End If

        If Length = 0 Then
            Return ""
        End If

        If buf.GetUpperBound(0) >= 0 Then
            For n = 0 To Length - 1
                sb.Append(String.Format(FormatString, buf(n)))
            Next
        End If

        Dim returnValue As String = sb.ToString.Substring(0, sb.Length -
                                                                (FormatString.Length - FormatString.IndexOf("}") - 1))

        Return returnValue
    End Function
End Class
End Namespace
