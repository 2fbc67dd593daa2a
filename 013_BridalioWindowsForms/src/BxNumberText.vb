Imports System.Globalization

''' <summary>
''' Reads and writes the number texts of the number boxes. A text is an optional minus sign and
''' the digits, with an optional base marker: hexadecimal "0x", "&amp;H" or "$" before or "h" after
''' the digits, binary "0b" or "%" before them, octal "0o" or "&amp;O" before them. Digits without a
''' marker are read in the box's own base.
''' </summary>
Friend Module BxNumberText

    Friend Function RadixOf(base As BxAllowedNumberBase) As Integer
        Select Case base
            Case BxAllowedNumberBase.Binary : Return 2
            Case BxAllowedNumberBase.Octal : Return 8
            Case BxAllowedNumberBase.Hexadecimal : Return 16
            Case Else : Return 10
        End Select
    End Function

    Friend Function BaseOf(radix As Integer) As BxAllowedNumberBase
        Select Case radix
            Case 2 : Return BxAllowedNumberBase.Binary
            Case 8 : Return BxAllowedNumberBase.Octal
            Case 16 : Return BxAllowedNumberBase.Hexadecimal
            Case Else : Return BxAllowedNumberBase.Decimal
        End Select
    End Function

    ''' <summary>
    ''' Reads text; radix returns the base the text was written in. False for an empty text, a
    ''' stray character or a number beyond 64 bits.
    ''' </summary>
    Friend Function TryParse(text As String, defaultRadix As Integer, ByRef magnitude As ULong, ByRef negative As Boolean, ByRef radix As Integer) As Boolean
        If text Is Nothing Then Return False
        Dim s As String = text.Trim().Replace("_", "").Replace(" ", "")
        negative = False
        If s.StartsWith("-") Then
            negative = True
            s = s.Substring(1)
        ElseIf s.StartsWith("+") Then
            s = s.Substring(1)
        End If

        radix = defaultRadix
        Dim lower As String = s.ToLowerInvariant()
        If lower.StartsWith("0x") OrElse lower.StartsWith("&h") Then
            radix = 16 : s = s.Substring(2)
        ElseIf lower.StartsWith("$") Then
            radix = 16 : s = s.Substring(1)
        ElseIf lower.EndsWith("h") Then
            radix = 16 : s = s.Substring(0, s.Length - 1)
        ElseIf lower.StartsWith("0b") Then
            radix = 2 : s = s.Substring(2)
        ElseIf lower.StartsWith("%") Then
            radix = 2 : s = s.Substring(1)
        ElseIf lower.StartsWith("0o") OrElse lower.StartsWith("&o") Then
            radix = 8 : s = s.Substring(2)
        End If
        If s.Length = 0 Then Return False

        Dim result As ULong = 0
        For Each c As Char In s
            Dim digit As Integer
            If c >= "0"c AndAlso c <= "9"c Then
                digit = AscW(c) - AscW("0"c)
            ElseIf Char.ToLowerInvariant(c) >= "a"c AndAlso Char.ToLowerInvariant(c) <= "f"c Then
                digit = AscW(Char.ToLowerInvariant(c)) - AscW("a"c) + 10
            Else
                Return False
            End If
            If digit >= radix Then Return False
            ' Overflow of 64 bits is refused.
            If result > (ULong.MaxValue - CULng(digit)) \ CULng(radix) Then Return False
            result = result * CULng(radix) + CULng(digit)
        Next
        magnitude = result
        If magnitude = 0 Then negative = False
        Return True
    End Function

    ''' <summary>The digits of magnitude in radix, upper case, without a marker.</summary>
    Friend Function Digits(magnitude As ULong, radix As Integer) As String
        If radix = 10 Then Return magnitude.ToString(CultureInfo.InvariantCulture)
        If radix = 16 Then Return magnitude.ToString("X", CultureInfo.InvariantCulture)
        If magnitude = 0 Then Return "0"
        Dim sb As New Text.StringBuilder()
        Dim v As ULong = magnitude
        Do While v > 0
            sb.Insert(0, CChar(CStr(v Mod CULng(radix))))
            v \= CULng(radix)
        Loop
        Return sb.ToString()
    End Function

    ''' <summary>A signed value as magnitude and sign.</summary>
    Friend Sub Split(value As Long, ByRef magnitude As ULong, ByRef negative As Boolean)
        negative = value < 0
        If negative Then
            ' -(value + 1) + 1 also holds Long.MinValue.
            magnitude = CULng(-(value + 1)) + 1UL
        Else
            magnitude = CULng(value)
        End If
    End Sub

    ''' <summary>Magnitude and sign as Long, held to the range of Long.</summary>
    Friend Function ToLong(magnitude As ULong, negative As Boolean) As Long
        If negative Then
            If magnitude > CULng(Long.MaxValue) + 1UL Then Return Long.MinValue
            If magnitude = CULng(Long.MaxValue) + 1UL Then Return Long.MinValue
            Return -CLng(magnitude)
        End If
        If magnitude > CULng(Long.MaxValue) Then Return Long.MaxValue
        Return CLng(magnitude)
    End Function
End Module
