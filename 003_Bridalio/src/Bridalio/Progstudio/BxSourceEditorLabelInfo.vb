Namespace Bridalio.Progstudio
''' <summary>
''' Label entry shown in the drop-down. The values are set only in the constructor.
''' </summary>
Public Class BxSourceEditorLabelInfo
    Implements IComparable(Of BxSourceEditorLabelInfo), IComparable

#Region "private Attributes"
    Private _Text As String
    ''' <summary>
    ''' Offset is the character index in the scanned text, and Span is the length of the found text.
    ''' </summary>
    Private _Offset, _Span As Integer
#End Region

#Region "public Attributes"

    ''' <summary>
    ''' Text welcher angezeigt/sortiert nach soll werden.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Text() As String
        Get
            Return _Text
        End Get
    End Property

    ''' <summary>
    ''' Start index des gefunden Textes
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Offset() As Integer
        Get
            Return _Offset
        End Get
    End Property

    ''' <summary>
    ''' Gefundene Spanlänge
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Span() As Integer
        Get
            Return _Span
        End Get
    End Property

#End Region

#Region "Contructors"

    ''' <summary>
    ''' Erstellt dieses Objekt
    ''' </summary>
    ''' <param name="text"></param>
    ''' <param name="offset"></param>
    ''' <param name="span"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal text As String, ByVal offset As Integer, ByVal span As Integer)
        MyBase.New()
        _Text = text
        _Offset = offset
        _Span = span
    End Sub

#End Region

    ''' <summary>
    ''' The ComboBox shows items through ToString, so this text is what appears in the list.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _Text
    End Function

    Public Function CompareTo(ByVal other As BxSourceEditorLabelInfo) As Integer Implements System.IComparable(Of Bridalio.Progstudio.BxSourceEditorLabelInfo).CompareTo
        ' String.CompareTo uses the current culture. It throws NullReferenceException if other is
        ' Nothing.
        Return Me.Text.CompareTo(other.Text)
    End Function

    Public Function CompareTo1(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Dim info As BxSourceEditorLabelInfo = TryCast(obj, BxSourceEditorLabelInfo)
        If Not info Is Nothing Then Return Me.Text.CompareTo(info.Text)
    End Function

End Class
End Namespace
