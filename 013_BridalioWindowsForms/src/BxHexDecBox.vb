Imports System.ComponentModel
Imports Bridalio.Shared.BxTypes

''' <summary>
''' Text box for a number shown in decimal or hexadecimal (DisplayMode). The user may type the
''' number in either base: digits without a marker are read in DisplayMode, and a hexadecimal
''' marker ("0x", "&amp;H", "$" before or "h" after the digits, see BxNumberText) reads them as
''' hexadecimal in any mode. Each text that reads as a number within NumberRange becomes the value
''' (Modified, ValueChangedByUser); on leaving the box the value is shown again in DisplayMode,
''' written as PreferedHexPreOrPostfix says.
''' </summary>
Public Class BxHexDecBox
    Inherits TextBox

    ''' <summary>The numbers the box takes.</summary>
    Public Enum NumberRangeEnum
        ''' <summary>Any number of 64 bits (signed).</summary>
        Custom
        ''' <summary>0 to 255.</summary>
        OneByte
        ''' <summary>0 to 65535.</summary>
        TwoBytes
        ''' <summary>0 to 2^32-1.</summary>
        FourBytes
        ''' <summary>0 and above.</summary>
        GreaterEqualsZero
        ''' <summary>1 and above.</summary>
        GreaterZero
    End Enum

    ''' <summary>How a hexadecimal number is written when the box shows it.</summary>
    Public Enum HexPreAndPostfixesEnum
        ''' <summary>Digits only.</summary>
        PostfixOrNoBase
        ''' <summary>"h" after hexadecimal digits, decimal digits bare.</summary>
        WithHexPostfix
        ''' <summary>"h" after hexadecimal and "d" after decimal digits.</summary>
        Postfix
        ''' <summary>"&amp;H" before hexadecimal digits.</summary>
        VisualBasic
        ''' <summary>"0x" before hexadecimal digits.</summary>
        CStyle
    End Enum

    ''' <summary>Raised when a text typed or set becomes the new value.</summary>
    Public Event ValueChangedByUser As EventHandler
    Public Event ModifiedChanged As EventHandler

    Private myValue As Long
    Private myDisplayMode As BxNumberBase = BxNumberBase.Decimal
    Private myNumberRange As NumberRangeEnum = NumberRangeEnum.Custom
    Private myPrefix As HexPreAndPostfixesEnum = HexPreAndPostfixesEnum.PostfixOrNoBase
    Private myModified As Boolean
    Private mySettingText As Boolean

    Public Sub New()
        MyBase.New()
        ShowValue()
    End Sub

    <DefaultValue(GetType(BxNumberBase), "Decimal")>
    Public Property DisplayMode As BxNumberBase
        Get
            Return myDisplayMode
        End Get
        Set(value As BxNumberBase)
            myDisplayMode = value
            ShowValue()
        End Set
    End Property

    <DefaultValue(GetType(NumberRangeEnum), "Custom")>
    Public Property NumberRange As NumberRangeEnum
        Get
            Return myNumberRange
        End Get
        Set(value As NumberRangeEnum)
            myNumberRange = value
            If Not InRange(myValue) Then
                SetValue(If(myValue < RangeMinimum, RangeMinimum, RangeMaximum))
            End If
        End Set
    End Property

    <DefaultValue(GetType(HexPreAndPostfixesEnum), "PostfixOrNoBase")>
    Public Property PreferedHexPreOrPostfix As HexPreAndPostfixesEnum
        Get
            Return myPrefix
        End Get
        Set(value As HexPreAndPostfixesEnum)
            myPrefix = value
            ShowValue()
        End Set
    End Property

    <DefaultValue(0L)>
    Public Property LongValue As Long
        Get
            Return myValue
        End Get
        Set(value As Long)
            SetValue(value)
        End Set
    End Property

    <DefaultValue(0)>
    Public Property IntValue As Integer
        Get
            Return CInt(Math.Max(Integer.MinValue, Math.Min(Integer.MaxValue, myValue)))
        End Get
        Set(value As Integer)
            SetValue(value)
        End Set
    End Property

    <DefaultValue(GetType(Byte), "0")>
    Public Property ByteValue As Byte
        Get
            Return CByte(Math.Max(0, Math.Min(255, myValue)))
        End Get
        Set(value As Byte)
            SetValue(value)
        End Set
    End Property

    ''' <summary>True once a typed text has changed the value; the owner clears it.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Modified As Boolean
        Get
            Return myModified
        End Get
        Set(value As Boolean)
            If value <> myModified Then
                myModified = value
                RaiseEvent ModifiedChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    Private ReadOnly Property RangeMinimum As Long
        Get
            Select Case myNumberRange
                Case NumberRangeEnum.Custom : Return Long.MinValue
                Case NumberRangeEnum.GreaterZero : Return 1
                Case Else : Return 0
            End Select
        End Get
    End Property

    Private ReadOnly Property RangeMaximum As Long
        Get
            Select Case myNumberRange
                Case NumberRangeEnum.OneByte : Return Byte.MaxValue
                Case NumberRangeEnum.TwoBytes : Return UShort.MaxValue
                Case NumberRangeEnum.FourBytes : Return UInteger.MaxValue
                Case Else : Return Long.MaxValue
            End Select
        End Get
    End Property

    Private Function InRange(value As Long) As Boolean
        Return value >= RangeMinimum AndAlso value <= RangeMaximum
    End Function

    ''' <summary>
    ''' Reads a number text as this box does: True with the value when the text is a number in
    ''' either base that lies in NumberRange.
    ''' </summary>
    Public Function TryParseText(text As String, ByRef value As Long) As Boolean
        Dim magnitude As ULong, negative As Boolean, radix As Integer
        Dim s As String = If(text, "").Trim()
        ' A "d" after the digits marks decimal (Postfix writes it); in hexadecimal display "d"
        ' stays a digit.
        Dim defaultRadix As Integer = DisplayRadix
        If s.Length > 1 AndAlso (s.EndsWith("d") OrElse s.EndsWith("D")) AndAlso myPrefix = HexPreAndPostfixesEnum.Postfix Then
            s = s.Substring(0, s.Length - 1)
            defaultRadix = 10
        End If
        If Not BxNumberText.TryParse(s, defaultRadix, magnitude, negative, radix) Then Return False
        If radix <> 10 AndAlso radix <> 16 AndAlso radix <> DisplayRadix Then Return False
        ' Beyond the 64-bit signed range?
        If magnitude > CULng(Long.MaxValue) + If(negative, 1UL, 0UL) Then Return False
        Dim result As Long = BxNumberText.ToLong(magnitude, negative)
        If Not InRange(result) Then Return False
        value = result
        Return True
    End Function

    Private ReadOnly Property DisplayRadix As Integer
        Get
            Select Case myDisplayMode
                Case BxNumberBase.Hexadecimal : Return 16
                Case BxNumberBase.Binary : Return 2
                Case Else : Return 10
            End Select
        End Get
    End Property

    ''' <summary>The value as the box shows it in DisplayMode.</summary>
    Public Function FormatValue(value As Long) As String
        Dim magnitude As ULong, negative As Boolean
        BxNumberText.Split(value, magnitude, negative)
        Dim digits As String = BxNumberText.Digits(magnitude, DisplayRadix)
        Dim sign As String = If(negative, "-", "")
        If DisplayRadix = 16 Then
            Select Case myPrefix
                Case HexPreAndPostfixesEnum.VisualBasic : Return sign & "&H" & digits
                Case HexPreAndPostfixesEnum.CStyle : Return sign & "0x" & digits
                Case HexPreAndPostfixesEnum.WithHexPostfix, HexPreAndPostfixesEnum.Postfix : Return sign & digits & "h"
            End Select
        ElseIf DisplayRadix = 10 AndAlso myPrefix = HexPreAndPostfixesEnum.Postfix Then
            Return sign & digits & "d"
        End If
        Return sign & digits
    End Function

    Private Sub SetValue(value As Long)
        myValue = value
        ShowValue()
    End Sub

    Private Sub ShowValue()
        mySettingText = True
        Try
            Text = FormatValue(myValue)
        Finally
            mySettingText = False
        End Try
    End Sub

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        If Not mySettingText Then
            Dim newValue As Long
            If TryParseText(Text, newValue) AndAlso newValue <> myValue Then
                myValue = newValue
                Modified = True
                RaiseEvent ValueChangedByUser(Me, EventArgs.Empty)
            End If
        End If
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        ShowValue()
        MyBase.OnLeave(e)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            ShowValue()
            SelectAll()
            e.Handled = True
        End If
        MyBase.OnKeyDown(e)
    End Sub
End Class
