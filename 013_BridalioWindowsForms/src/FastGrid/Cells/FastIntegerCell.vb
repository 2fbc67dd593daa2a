Imports System.Globalization
Imports System.Text
Imports Bridalio.Shared.BxTypes

Namespace Cells

    ''' <summary>
    ''' A cell holding a whole number of a given word length, shown in binary, decimal or hex.
    ''' Text typed into it is read in the cell's base; a changed Value raises ValueChanged.
    ''' </summary>
    Public Class FastIntegerCell
        Inherits FastTextCell

        ''' <summary>
        ''' Word lengths; each value is the number of bits (an address is 16 bits wide).
        ''' </summary>
        Public Enum WordDataLength
            Bit = 1
            _8Bit = 8
            _16Bit = 16
            _32Bit = 32
            AdressLength = 16
        End Enum

        Private Shared s_uint8HexFormat As String = "00"
        Private Shared s_uint16HexFormat As String = "0000"
        Private Shared s_uint32HexFormat As String = "h00 00 00 00"

        Private m_value As Integer
        Private m_base As BxNumberBase = BxNumberBase.Decimal
        Private m_wordLength As WordDataLength = WordDataLength._8Bit

        ''' <summary>
        ''' Raised when Value changes, through the property or through edited text; not by
        ''' SetValueSilent.
        ''' </summary>
        Public Event ValueChanged As EventHandler(Of FastBinCellValueChangedEventArgs)

        Public Sub New()
        End Sub

        Public Sub New(ByVal wordLength As WordDataLength)
            m_wordLength = wordLength
        End Sub

#Region "Hex formats"
        ''' <summary>
        ''' Hex format of cells up to 8 bits. A format with '0' placeholders takes one hex digit
        ''' per placeholder, filled from the right, other characters kept ("00" gives 0A); a
        ''' format without them is a .NET format ("X").
        ''' </summary>
        Public Shared Property Uint8HexFormat() As String
            Get
                Return s_uint8HexFormat
            End Get
            Set(ByVal value As String)
                s_uint8HexFormat = value
            End Set
        End Property

        ''' <summary>
        ''' Hex format of cells of 9 to 16 bits, as Uint8HexFormat.
        ''' </summary>
        Public Shared Property Uint16HexFormat() As String
            Get
                Return s_uint16HexFormat
            End Get
            Set(ByVal value As String)
                s_uint16HexFormat = value
            End Set
        End Property

        ''' <summary>
        ''' Hex format of wider cells, as Uint8HexFormat ("h00 00 00 00" gives h00 01 23 45).
        ''' </summary>
        Public Shared Property Uint32HexFormat() As String
            Get
                Return s_uint32HexFormat
            End Get
            Set(ByVal value As String)
                s_uint32HexFormat = value
            End Set
        End Property
#End Region

        Public Property Value() As Integer
            Get
                Return m_value
            End Get
            Set(ByVal value As Integer)
                If m_value <> value Then
                    m_value = value
                    RaiseEvent ValueChanged(Me, New FastBinCellValueChangedEventArgs(Me, value))
                    OnTextChanged(EventArgs.Empty)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sets the value without raising ValueChanged or TextChanged.
        ''' </summary>
        Public Sub SetValueSilent(ByVal value As Integer)
            If m_value <> value Then
                m_value = value
                Invalidate()
            End If
        End Sub

        Public Property Base() As BxNumberBase
            Get
                Return m_base
            End Get
            Set(ByVal value As BxNumberBase)
                If m_base <> value Then
                    m_base = value
                    Invalidate()
                End If
            End Set
        End Property

        Public Property WordLength() As WordDataLength
            Get
                Return m_wordLength
            End Get
            Set(ByVal value As WordDataLength)
                If m_wordLength <> value Then
                    m_wordLength = value
                    Invalidate()
                End If
            End Set
        End Property

        ''' <summary>
        ''' The value written in the cell's base. Setting text that reads as a number in that base
        ''' sets Value; other text leaves the value as it is.
        ''' </summary>
        Public Overrides Property Text() As String
            Get
                Return FormatValue(m_value, m_base, m_wordLength)
            End Get
            Set(ByVal value As String)
                Dim parsed As Integer
                If TryParseValue(value, m_base, parsed) Then
                    Me.Value = parsed
                End If
            End Set
        End Property

        ''' <summary>
        ''' Writes a value in a base, binary padded to the word length, hex through the format of
        ''' the word length.
        ''' </summary>
        Public Shared Function FormatValue(ByVal value As Integer, ByVal base As BxNumberBase, ByVal length As WordDataLength) As String
            Dim bits As Integer = CInt(length)
            Select Case base
                Case BxNumberBase.Binary
                    Return Convert.ToString(value, 2).PadLeft(Math.Max(bits, 1), "0"c)
                Case BxNumberBase.Hexadecimal
                    If bits <= 1 Then
                        Return value.ToString("X", CultureInfo.InvariantCulture)
                    ElseIf bits <= 8 Then
                        Return ApplyHexFormat(value, s_uint8HexFormat)
                    ElseIf bits <= 16 Then
                        Return ApplyHexFormat(value, s_uint16HexFormat)
                    Else
                        Return ApplyHexFormat(value, s_uint32HexFormat)
                    End If
                Case Else
                    Return value.ToString(CultureInfo.CurrentCulture)
            End Select
        End Function

        Private Shared Function ApplyHexFormat(ByVal value As Integer, ByVal format As String) As String
            If String.IsNullOrEmpty(format) Then format = "X"
            Dim placeholders As Integer = format.Count(Function(c) c = "0"c)
            If placeholders = 0 Then
                Return value.ToString(format, CultureInfo.InvariantCulture)
            End If
            Dim digits As String = value.ToString("X", CultureInfo.InvariantCulture).PadLeft(placeholders, "0"c)
            Dim result As New StringBuilder()
            Dim digitIndex As Integer = digits.Length - 1
            Dim firstPlaceholder As Integer = format.IndexOf("0"c)
            For i As Integer = format.Length - 1 To 0 Step -1
                If format(i) = "0"c Then
                    If i = firstPlaceholder Then
                        ' The leftmost placeholder takes every digit that is left.
                        result.Insert(0, digits.Substring(0, digitIndex + 1))
                        digitIndex = -1
                    Else
                        result.Insert(0, digits(digitIndex))
                        digitIndex -= 1
                    End If
                Else
                    result.Insert(0, format(i))
                End If
            Next
            Return result.ToString()
        End Function

        ''' <summary>
        ''' Reads text written in a base. Hex may carry 0x, $ or h in front, h behind and spaces
        ''' between digit groups; binary may carry 0b in front or b behind. Values up to 32 bits
        ''' are taken, those above Integer.MaxValue as their two's complement.
        ''' </summary>
        Public Shared Function TryParseValue(ByVal text As String, ByVal base As BxNumberBase, ByRef value As Integer) As Boolean
            If text Is Nothing Then Return False
            Dim s As String = text.Trim()
            Dim result As Long
            Select Case base
                Case BxNumberBase.Hexadecimal
                    s = s.Replace(" ", "").Replace("_", "")
                    If s.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then
                        s = s.Substring(2)
                    ElseIf s.StartsWith("$") OrElse s.StartsWith("h", StringComparison.OrdinalIgnoreCase) Then
                        s = s.Substring(1)
                    End If
                    If s.EndsWith("h", StringComparison.OrdinalIgnoreCase) Then s = s.Substring(0, s.Length - 1)
                    If s.Length = 0 OrElse s.Length > 8 Then Return False
                    If Not Long.TryParse(s, NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, result) Then Return False
                Case BxNumberBase.Binary
                    s = s.Replace(" ", "").Replace("_", "")
                    If s.StartsWith("0b", StringComparison.OrdinalIgnoreCase) Then s = s.Substring(2)
                    If s.EndsWith("b", StringComparison.OrdinalIgnoreCase) Then s = s.Substring(0, s.Length - 1)
                    If s.Length = 0 OrElse s.Length > 32 OrElse s.Any(Function(c) c <> "0"c AndAlso c <> "1"c) Then Return False
                    result = Convert.ToInt64(s, 2)
                Case Else
                    If Not Long.TryParse(s, NumberStyles.Integer, CultureInfo.CurrentCulture, result) Then Return False
                    If result < Integer.MinValue Then Return False
            End Select
            If result > UInteger.MaxValue Then Return False
            If result > Integer.MaxValue Then result -= 4294967296L
            value = CInt(result)
            Return True
        End Function

        ''' <summary>
        ''' Integer cells of one column are ordered by value.
        ''' </summary>
        Public Overrides Function CompareTo(ByVal other As AbstractCell) As Integer
            Dim o As FastIntegerCell = TryCast(other, FastIntegerCell)
            If o Is Nothing Then Return MyBase.CompareTo(other)
            Return m_value.CompareTo(o.m_value)
        End Function

        Public Overrides Function Clone() As Object
            Dim c As New FastIntegerCell(m_wordLength)
            CopyTo(c)
            c.m_base = m_base
            c.m_value = m_value
            Return c
        End Function
    End Class

End Namespace
