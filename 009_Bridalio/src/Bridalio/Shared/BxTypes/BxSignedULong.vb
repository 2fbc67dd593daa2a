Imports System.Globalization
Namespace Bridalio.[Shared].BxTypes
''' <summary>
''' Sign and magnitude kept apart, so the full ULong range is usable with either sign.
''' </summary>
Public Structure BxSignedULong
    Private m_Value As ULong
    Private m_Negativ As Boolean

    Public ReadOnly Property IsNegative() As Boolean
        Get
            Return m_Negativ
        End Get
    End Property
    <CLSCompliant(False)>
    Public ReadOnly Property Value() As ULong
        Get
            Return m_Value
        End Get
    End Property

    <CLSCompliant(False)>
    Public Sub New(ByVal value As ULong, ByVal isNegative As Boolean)
        m_Value = value
        m_Negativ = isNegative
    End Sub

    ''' <summary>
    ''' (5, False) gives "+5". Zero gives "0" only when the negative flag is off; with the flag on
    ''' it gives "-0".
    ''' </summary>
    Public Overrides Function ToString() As String
        If m_Negativ Then
            Return "-" & Value.ToString(CultureInfo.CurrentCulture)
        ElseIf New Decimal(Value) = Decimal.Zero Then
            Return "0"
        Else
            Return "+" & Value.ToString(CultureInfo.CurrentCulture)
        End If
    End Function
End Structure
End Namespace
