Option Explicit On
Option Strict On
Option Infer Off

Imports System.ComponentModel


''' <summary>
''' Enthält ein einzelnens Funktion Parameter.
''' </summary>
''' <remarks></remarks>
Public Class BxFunctionParameter

#Region " Eigenschaften "

    ''' <summary>
    ''' Enthält die entsprechende Deklaratorinfo und die für diesen Parameter 
    ''' entsprechende Parametertyp.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_parameter As KeyValuePair(Of DeclaratorInfo, BxTypeNode)

    ''' <summary>
    ''' Gibt an ob der Parameter für die Funktion bereits reserviert 
    ''' wurde. Dies kann als Flag verwendet werden um einen Fehler zu identiffizieren
    ''' der durch Rekursion Auftritt.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_isAllocated As Boolean

    ''' <summary>
    ''' Gibt an ob der Parameter für die Funktion bereits reserviert 
    ''' wurde. Dies kann als Flag verwendet werden um einen Fehler zu identiffizieren
    ''' der durch Rekursion Auftritt.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsAllocated() As Boolean
        Get
            Return m_isAllocated
        End Get
        Set(ByVal value As Boolean)
            ' This is a plain flag with no checks. This class never sets or clears it by
            ' itself, so it keeps whatever value was last assigned.
            m_isAllocated = value
        End Set
    End Property

    ''' <summary>
    ''' Gibt die DeklaratorInfo zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Declaration() As DeclaratorInfo
        Get
            ' The stored pair is a structure. Declaration reads its Key half and Typ reads its
            ' Value half, so both always come from the same pair.
            Return m_parameter.Key
        End Get
    End Property

    ''' <summary>
    ''' Gibt den Typen zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Typ() As BxTypeNode
        Get
            ' Returns the Value half of the same pair that Declaration reads from.
            Return m_parameter.Value
        End Get
    End Property

#End Region

#Region " Konstruktor "

    Public Sub New(ByVal declaration As DeclaratorInfo, ByVal typ As BxTypeNode)
        m_parameter = New KeyValuePair(Of DeclaratorInfo, BxTypeNode)(declaration, typ)
    End Sub

#End Region

End Class
