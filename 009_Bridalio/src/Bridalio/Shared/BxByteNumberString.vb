Namespace Bridalio.[Shared]
Public Class BxByteNumberString
    Public Enum ByteNumberStringFormat
        BytesWithUnit
        BitsWithUnit
        BytesWithBitsInParenthesis
        BytesWithBitsWithSlash
    End Enum

    ''' <summary>
    ''' Divides by 1024 for as long as the value stays divisible, and each step needs the one before
    ''' it. For example, 2097152 gives "2 M" and 1536 gives "1,536 " with an empty unit. The group
    ''' separator follows the current culture, and the Format argument has no effect.
    ''' </summary>
    Private Shared Function GetSingleNumberString(ByVal Value As Long, ByVal Format As ByteNumberStringFormat) As String
        Dim Unit As String = ""

        If Value <> 0 Then
            If (Value Mod 1024 = 0) Then
                Unit = "K"
                Value = Value \ 1024
            End If

            If (Value Mod 1024 = 0) Then
                Unit = "M"
                Value = Value \ 1024
            End If

            If (Value Mod 1024 = 0) Then
                Unit = "G"
                Value = Value \ 1024
            End If
        End If

        Return (String.Format("{0:n0}", Value)) & " " & Unit
    End Function

    Public Shared Function GetNumberString(ByVal Bits As Long, ByVal Format As ByteNumberStringFormat, Optional ByVal Localization As Boolean = True) As String
        Dim ReturnFormat As String

        Select Case Format
            Case ByteNumberStringFormat.BytesWithUnit
                ' The bits are truncated to whole bytes, so 12 bits gives "1 ".
                ReturnFormat = GetSingleNumberString(CLng(Fix(Bits / 8)), ByteNumberStringFormat.BytesWithUnit)

            Case ByteNumberStringFormat.BitsWithUnit
                ReturnFormat = GetSingleNumberString(Bits, ByteNumberStringFormat.BitsWithUnit)

            Case ByteNumberStringFormat.BytesWithBitsInParenthesis,
                 ByteNumberStringFormat.BytesWithBitsWithSlash
                Dim BaseString As String

                ' Only whole bytes get a byte part. Other counts show bits alone, for example 12
                ' gives "12 Bit".
                If Bits Mod 8 = 0 Then
                    ' The "{0}" placeholder stays for the unit word. With Localization False, 8192
                    ' bits gives "1 KByte ( 8 KBit )".
                    BaseString = GetSingleNumberString(CLng(Fix(Bits / 8)), ByteNumberStringFormat.BytesWithUnit) & "{0}"

                    If Format = ByteNumberStringFormat.BytesWithBitsInParenthesis Then
                        BaseString &= " ( " & GetSingleNumberString(Bits, ByteNumberStringFormat.BitsWithUnit) & "Bit )"
                    ElseIf Format = ByteNumberStringFormat.BytesWithBitsWithSlash Then
                        BaseString &= " / " & GetSingleNumberString(Bits, ByteNumberStringFormat.BitsWithUnit) & "Bit"
                    End If
                Else
                    BaseString = GetSingleNumberString(Bits, ByteNumberStringFormat.BitsWithUnit) & "Bit"
                End If


                ReturnFormat = BaseString

            Case Else
                ReturnFormat = ""
        End Select


        ' The bit-only results hold no "{0}", so String.Format returns them unchanged.
        If Not Localization Then
            ReturnFormat = String.Format(ReturnFormat, "Byte")
        End If

        Return ReturnFormat
    End Function


    Public Shared Function GetBitNumberFromString(ByVal valueString As String, ByVal valueFormat As ByteNumberStringFormat) As Long
        Dim Number As Long

        If valueString Is Nothing Then
            Throw New ArgumentNullException("valueString")
        End If

        If String.IsNullOrEmpty(valueString) Then
            Return 0
        End If

        ' Everything from "(" onward is dropped, so only the leading part is read.
        If valueString.IndexOf("(") > -1 Then
            valueString = valueString.Substring(0, valueString.IndexOf("("))
        End If

        Dim IsBit As Boolean = Not (valueString.Contains("bit"))
        ' Only the first run of digits is taken, so a group separator ends the number. For
        ' example, "1,536 Bit" reads as 1.
        Dim ValueMatch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(valueString, "\d+")
        If ValueMatch.Success Then 'handles a string without digits
            Number = Long.Parse(ValueMatch.Value)
        Else
            Number = 0
        End If

        ' Each unit letter is tested separately and case-sensitively. For example, "2 K" gives
        ' 2048.
        If valueString.Contains("K") Then
            Number = Number * 1024
        End If

        If valueString.Contains("M") Then
            Number = Number * 1024 * 1024
        End If

        If valueString.Contains("G") Then
            Number = Number * 1024 * 1024 * 1024
        End If

        Dim BitResult As Long

        Select Case valueFormat
            Case ByteNumberStringFormat.BitsWithUnit
                BitResult = Number

            Case ByteNumberStringFormat.BytesWithBitsInParenthesis
                ' "bit" is tested case-insensitively here, so "8 KBit" counts as bits.
                If valueString.ToLower.Contains("bit") Then
                    BitResult = Number
                Else
                    BitResult = Number * 8
                End If

            Case ByteNumberStringFormat.BytesWithUnit
                BitResult = CLng(Number * 8)

            ' BytesWithBitsWithSlash and any other value return -1.
            Case Else
                BitResult = -1
        End Select

        Return BitResult
    End Function
End Class
End Namespace
