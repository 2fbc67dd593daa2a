Imports System.IO

Namespace Bridalio.[Shared].CALTAVEX

    ''' <summary>
    ''' A stream over a BxBinaryDocument. With UserWriteProtection set, every write is refused.
    ''' </summary>
    Public Class BxByteStream
        Inherits BxStream

        Private ReadOnly _document As BxBinaryDocument

        Public Sub New(ByVal document As BxBinaryDocument)
            If document Is Nothing Then Throw New ArgumentNullException("document")
            _document = document
        End Sub

        Public Property UserWriteProtection As Boolean

        Public Overrides ReadOnly Property CanRead As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property CanSeek As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property CanWrite As Boolean
            Get
                Return Not UserWriteProtection AndAlso Not _document.IsReadonly
            End Get
        End Property

        Public Overrides ReadOnly Property Length As Long
            Get
                Return _document.Length
            End Get
        End Property

        Public Overrides Property Position As Long
            Get
                Return _document.Position
            End Get
            Set(value As Long)
                _document.Position = value
            End Set
        End Property

        Public Overrides Sub Flush()
        End Sub

        Public Overrides Sub SetLength(value As Long)
            CheckWritable()
            Dim docLength As Long = _document.Length
            Dim oldPosition As Long = _document.Position
            If value < docLength Then
                _document.Seek(value, SeekOrigin.Begin)
                _document.Remove(docLength - value)
            ElseIf value > docLength Then
                ' Seeking past the end fills the gap with the document's fill value.
                _document.Seek(value, SeekOrigin.Begin)
            End If
            _document.Seek(Math.Min(oldPosition, value), SeekOrigin.Begin)
        End Sub

        Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
            Return _document.Read(buffer, offset, count)
        End Function

        Public Overrides Function Seek(offset As Long, origin As SeekOrigin) As Long
            Return _document.Seek(offset, origin)
        End Function

        Public Overrides Sub Write(buffer() As Byte, offset As Integer, count As Integer)
            CheckWritable()
            _document.Write(buffer, offset, count)
        End Sub

        Public Overrides Sub Write(value As Byte, count As Long)
            CheckWritable()
            _document.Write(value, count)
        End Sub

        Private Sub CheckWritable()
            If Not CanWrite Then Throw New NotSupportedException("The stream is write protected.")
        End Sub

    End Class

End Namespace
