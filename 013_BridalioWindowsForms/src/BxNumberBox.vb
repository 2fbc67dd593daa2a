Imports System.ComponentModel

''' <summary>
''' Text box for a whole number. The value is kept as a magnitude (Value) and a sign, so the box
''' holds numbers from -(2^64-1) to 2^64-1; LongValue and IntegerValue give it signed. The user may
''' write the number in any of the AllowedBases (see BxNumberText for the markers); it is read when
''' the box is left or Enter is pressed, held to the range from Minimum to Maximum and then shown in
''' the base it was written in. A text that cannot be read brings back the last value.
''' </summary>
Public Class BxNumberBox
    Inherits TextBox

    Public Event ValueChanged As EventHandler

    Private myValue As ULong
    Private myNegative As Boolean
    Private myMaximum As ULong = ULong.MaxValue
    Private myAbsolutMinimum As ULong
    Private myMinimumIsNegative As Boolean
    Private myAllowMinus As Boolean
    Private myAllowedBases As BxAllowedNumberBase = BxAllowedNumberBase.Decimal Or BxAllowedNumberBase.Hexadecimal
    Private myNumberBase As BxAllowedNumberBase = BxAllowedNumberBase.Decimal
    Private mySettingText As Boolean

    Public Sub New()
        MyBase.New()
        ShowValue()
    End Sub

#Region "Value"
    ''' <summary>The magnitude of the number; setting it makes the number positive.</summary>
    <DefaultValue(GetType(ULong), "0")>
    Public Property Value As ULong
        Get
            Return myValue
        End Get
        Set(value As ULong)
            SetValue(value, False)
        End Set
    End Property

    <DefaultValue(0L)>
    Public Property LongValue As Long
        Get
            Return BxNumberText.ToLong(myValue, myNegative)
        End Get
        Set(value As Long)
            Dim magnitude As ULong, negative As Boolean
            BxNumberText.Split(value, magnitude, negative)
            SetValue(magnitude, negative)
        End Set
    End Property

    <DefaultValue(0)>
    Public Property IntegerValue As Integer
        Get
            Return CInt(Math.Max(Integer.MinValue, Math.Min(Integer.MaxValue, LongValue)))
        End Get
        Set(value As Integer)
            LongValue = value
        End Set
    End Property

    ''' <summary>The number as the box shows it; setting it reads the text like a user entry.</summary>
    <Browsable(False)>
    Public Property NumberText As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
            CommitText()
        End Set
    End Property
#End Region

#Region "Range and bases"
    <DefaultValue(GetType(ULong), "18446744073709551615")>
    Public Property Maximum As ULong
        Get
            Return myMaximum
        End Get
        Set(value As ULong)
            myMaximum = value
            SetValue(myValue, myNegative)
        End Set
    End Property

    ''' <summary>The magnitude of the minimum; MinimumIsNegative gives its sign.</summary>
    <DefaultValue(GetType(ULong), "0")>
    Public Property AbsolutMinimum As ULong
        Get
            Return myAbsolutMinimum
        End Get
        Set(value As ULong)
            myAbsolutMinimum = value
            SetValue(myValue, myNegative)
        End Set
    End Property

    <DefaultValue(False)>
    Public Property MinimumIsNegative As Boolean
        Get
            Return myMinimumIsNegative
        End Get
        Set(value As Boolean)
            myMinimumIsNegative = value
            SetValue(myValue, myNegative)
        End Set
    End Property

    ''' <summary>The minimum as a signed number (AbsolutMinimum with MinimumIsNegative).</summary>
    <DefaultValue(0L)>
    Public Property Minimum As Long
        Get
            Return BxNumberText.ToLong(myAbsolutMinimum, myMinimumIsNegative)
        End Get
        Set(value As Long)
            Dim magnitude As ULong, negative As Boolean
            BxNumberText.Split(value, magnitude, negative)
            myAbsolutMinimum = magnitude
            myMinimumIsNegative = negative
            SetValue(myValue, myNegative)
        End Set
    End Property

    ''' <summary>False: a minus sign cannot be typed and negative numbers become 0.</summary>
    <DefaultValue(False)>
    Public Property AllowMinus As Boolean
        Get
            Return myAllowMinus
        End Get
        Set(value As Boolean)
            myAllowMinus = value
            SetValue(myValue, myNegative)
        End Set
    End Property

    <DefaultValue(GetType(BxAllowedNumberBase), "Decimal, Hexadecimal")>
    Public Property AllowedBases As BxAllowedNumberBase
        Get
            Return myAllowedBases
        End Get
        Set(value As BxAllowedNumberBase)
            myAllowedBases = value
        End Set
    End Property

    ''' <summary>The base the number is shown in.</summary>
    <DefaultValue(GetType(BxAllowedNumberBase), "Decimal")>
    Public Property NumberBase As BxAllowedNumberBase
        Get
            Return myNumberBase
        End Get
        Set(value As BxAllowedNumberBase)
            myNumberBase = value
            ShowValue()
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Sets the number, held to the range; a negative number without AllowMinus becomes 0.
    ''' </summary>
    Private Sub SetValue(magnitude As ULong, negative As Boolean)
        If magnitude = 0 Then negative = False
        If negative AndAlso Not myAllowMinus Then
            magnitude = 0 : negative = False
        End If
        ' Below the minimum?
        If myMinimumIsNegative Then
            If negative AndAlso magnitude > myAbsolutMinimum Then magnitude = myAbsolutMinimum
        ElseIf negative OrElse magnitude < myAbsolutMinimum Then
            magnitude = myAbsolutMinimum : negative = False
        End If
        ' Above the maximum?
        If Not negative AndAlso magnitude > myMaximum Then magnitude = myMaximum

        Dim changed As Boolean = magnitude <> myValue OrElse negative <> myNegative
        myValue = magnitude
        myNegative = negative
        ShowValue()
        If changed Then OnValueChanged(EventArgs.Empty)
    End Sub

    Private Sub ShowValue()
        Dim radix = BxNumberText.RadixOf(myNumberBase)
        Dim prefix As String = ""
        Select Case radix
            Case 16 : prefix = "0x"
            Case 2 : prefix = "0b"
            Case 8 : prefix = "0o"
        End Select
        mySettingText = True
        Text = If(myNegative, "-", "") & prefix & BxNumberText.Digits(myValue, radix)
        mySettingText = False
    End Sub

    ''' <summary>
    ''' Reads the text. A text in a base that is not allowed, or one that cannot be read, brings
    ''' back the last value.
    ''' </summary>
    Private Sub CommitText()
        Dim magnitude As ULong, negative As Boolean, radix As Integer
        If BxNumberText.TryParse(Text, BxNumberText.RadixOf(myNumberBase), magnitude, negative, radix) AndAlso
           (myAllowedBases And BxNumberText.BaseOf(radix)) <> 0 Then
            myNumberBase = BxNumberText.BaseOf(radix)
            SetValue(magnitude, negative)
        Else
            ShowValue()
        End If
    End Sub

    Protected Overridable Sub OnValueChanged(e As EventArgs)
        RaiseEvent ValueChanged(Me, e)
    End Sub

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        Dim c = e.KeyChar
        If Not Char.IsControl(c) Then
            Dim allowed As Boolean = Char.IsDigit(c) OrElse (c = "-"c AndAlso myAllowMinus)
            If Not allowed AndAlso (myAllowedBases And BxAllowedNumberBase.Hexadecimal) <> 0 Then
                allowed = "abcdefxh$&".IndexOf(Char.ToLowerInvariant(c)) >= 0
            End If
            If Not allowed AndAlso (myAllowedBases And (BxAllowedNumberBase.Binary Or BxAllowedNumberBase.Octal)) <> 0 Then
                allowed = "bo%&".IndexOf(Char.ToLowerInvariant(c)) >= 0
            End If
            If Not allowed Then e.Handled = True
        End If
        MyBase.OnKeyPress(e)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            CommitText()
            SelectAll()
            e.Handled = True
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        CommitText()
        MyBase.OnLeave(e)
    End Sub
End Class
