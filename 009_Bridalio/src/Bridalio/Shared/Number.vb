Imports Bridalio.[Shared].BxTypes

Namespace Bridalio.[Shared]
''' <summary>
''' Conversions between numbers, number texts and byte arrays.
''' </summary>
Public NotInheritable Class Number

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Reads a run of hex digit pairs, e.g. "0A1BFF" gives {&amp;H0A, &amp;H1B, &amp;HFF}. A last
    ''' single digit counts as one byte. A character that is no hex digit throws FormatException.
    ''' </summary>
    Public Shared Function GetArrayFromHexString(ByVal hexString As String) As Byte()
        If hexString Is Nothing Then Throw New ArgumentNullException("hexString")
        Dim result((hexString.Length + 1) \ 2 - 1) As Byte
        For i As Integer = 0 To result.Length - 1
            Dim pair As String = hexString.Substring(i * 2, Math.Min(2, hexString.Length - i * 2))
            result(i) = Byte.Parse(pair, Globalization.NumberStyles.AllowHexSpecifier, Globalization.CultureInfo.InvariantCulture)
        Next
        Return result
    End Function

    ''' <summary>
    ''' The low bytesPerWord bytes of value in the given order, e.g. &amp;H1234 with 2 bytes gives
    ''' {&amp;H34, &amp;H12} little endian and {&amp;H12, &amp;H34} big endian.
    ''' </summary>
    Public Shared Function ConvertNumberToByteArray(ByVal value As Long, ByVal bytesPerWord As Integer, ByVal byteOrder As BxByteOrder) As Byte()
        Dim result(bytesPerWord - 1) As Byte
        For i As Integer = 0 To bytesPerWord - 1
            Dim b As Byte = CByte((value >> (8 * i)) And &HFFL)
            If byteOrder = BxByteOrder.LittleEndian Then
                result(i) = b
            Else
                result(bytesPerWord - 1 - i) = b
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Splits off a hex marker ("0x" or "&amp;H" in front, "h" behind). Returns True when one was found.
    ''' </summary>
    Private Shared Function StripHexMarker(ByRef text As String) As Boolean
        text = text.Trim()
        If text.StartsWith("0x", StringComparison.OrdinalIgnoreCase) OrElse text.StartsWith("&H", StringComparison.OrdinalIgnoreCase) Then
            text = text.Substring(2)
            Return True
        End If
        If text.Length > 1 AndAlso text.EndsWith("h", StringComparison.OrdinalIgnoreCase) Then
            text = text.Substring(0, text.Length - 1)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' A decimal or hex ("0x1F", "&amp;H1F", "1Fh") number text as Integer. Throws FormatException
    ''' when the text is neither.
    ''' </summary>
    Public Shared Function ConvertToNumberFromHexOrDec(ByVal text As String) As Integer
        If text Is Nothing Then Throw New ArgumentNullException("text")
        If StripHexMarker(text) Then
            Return Integer.Parse(text, Globalization.NumberStyles.AllowHexSpecifier, Globalization.CultureInfo.InvariantCulture)
        End If
        Return Integer.Parse(text, Globalization.NumberStyles.AllowLeadingSign, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' True when ConvertToNumberFromHexOrDec can read the text.
    ''' </summary>
    Public Shared Function IsValidNumber(ByVal text As String) As Boolean
        If String.IsNullOrEmpty(text) Then Return False
        Dim value As Integer
        If StripHexMarker(text) Then
            Return Integer.TryParse(text, Globalization.NumberStyles.AllowHexSpecifier, Globalization.CultureInfo.InvariantCulture, value)
        End If
        Return Integer.TryParse(text, Globalization.NumberStyles.AllowLeadingSign, Globalization.CultureInfo.InvariantCulture, value)
    End Function

    ''' <summary>
    ''' True when the text is a whole decimal number, or also a hex number when allowHex is set.
    ''' </summary>
    Public Shared Function IsNumeric(ByVal text As String, ByVal allowHex As Boolean) As Boolean
        If String.IsNullOrEmpty(text) Then Return False
        Dim value As Long
        Dim t As String = text
        If allowHex AndAlso StripHexMarker(t) Then
            Return Long.TryParse(t, Globalization.NumberStyles.AllowHexSpecifier, Globalization.CultureInfo.InvariantCulture, value)
        End If
        Return Long.TryParse(text.Trim(), Globalization.NumberStyles.AllowLeadingSign, Globalization.CultureInfo.InvariantCulture, value)
    End Function

    ''' <summary>
    ''' Like Val, but also reads hex numbers ("0x1F", "&amp;H1F", "1Fh"). Text that is no number gives 0.
    ''' </summary>
    Public Shared Function BxValPlus(ByVal text As String) As Double
        If String.IsNullOrEmpty(text) Then Return 0
        Dim t As String = text
        If StripHexMarker(t) Then
            Dim value As Long
            If Long.TryParse(t, Globalization.NumberStyles.AllowHexSpecifier, Globalization.CultureInfo.InvariantCulture, value) Then Return value
        End If
        Return Val(text.Trim())
    End Function

    ''' <summary>
    ''' A time with unit ("10ns", "5us", "2ms", "1s") in nanoseconds; -1 when the unit is missing or
    ''' unknown, or the number is not valid.
    ''' </summary>
    Public Shared Function ConvertWaitStringToNanoseconds(ByVal text As String) As Long
        If String.IsNullOrEmpty(text) Then Return -1
        Dim m As Global.System.Text.RegularExpressions.Match = Global.System.Text.RegularExpressions.Regex.Match(text.Trim(), "^(?<value>\d+(\.\d+)?)\s*(?<unit>ns|us|µs|ms|s)$", Global.System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        If Not m.Success Then Return -1
        Dim value As Double = Double.Parse(m.Groups("value").Value, Globalization.CultureInfo.InvariantCulture)
        Dim factor As Double
        Select Case m.Groups("unit").Value.ToLowerInvariant()
            Case "ns" : factor = 1
            Case "us", "µs" : factor = 1000
            Case "ms" : factor = 1000000
            Case Else : factor = 1000000000
        End Select
        Return CLng(value * factor)
    End Function

    ''' <summary>
    ''' Flags from a listing of indexes and ranges, e.g. "0, 2-4" with count 6 gives
    ''' {True, False, True, True, True, False}. Indexes outside 0 to count-1 are ignored.
    ''' </summary>
    Public Shared Function GetArrayFromTextListing(ByVal listing As String, ByVal count As Integer) As Boolean()
        Dim result(count - 1) As Boolean
        If String.IsNullOrEmpty(listing) Then Return result
        For Each part As String In listing.Split(New Char() {","c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim bounds() As String = part.Split("-"c)
            Dim first As Integer = CInt(BxValPlus(bounds(0)))
            Dim last As Integer = If(bounds.Length > 1, CInt(BxValPlus(bounds(1))), first)
            For i As Integer = Math.Max(first, 0) To Math.Min(last, count - 1)
                result(i) = True
            Next
        Next
        Return result
    End Function

    ''' <summary>
    ''' The set flags as a listing of indexes and ranges, e.g. {True, False, True, True, True} gives
    ''' "0, 2-4"; Nothing or no set flag gives "".
    ''' </summary>
    Public Shared Function GetTextListingFromArray(ByVal flags() As Boolean) As String
        If flags Is Nothing Then Return ""
        Dim parts As New List(Of String)
        Dim i As Integer = 0
        While i < flags.Length
            If flags(i) Then
                Dim first As Integer = i
                While i + 1 < flags.Length AndAlso flags(i + 1)
                    i += 1
                End While
                parts.Add(If(first = i, first.ToString(), first & "-" & i))
            End If
            i += 1
        End While
        Return String.Join(", ", parts)
    End Function

End Class
End Namespace
