Imports System.IO

Namespace Bridalio.Shared.CALTAVEX
    ''' <summary>
    ''' Writes count copies of one byte at a fixed position. Clone shares the same stream object, so
    ''' the copy acts on the same stream.
    ''' </summary>
    Public Class BxBufferedStreamWrite
        Inherits BxAction

        Private m_Stream As BxStream
        Private m_Position As Long

        Private m_Value As Byte
        Private m_Count As Long

        Public Overrides Sub Execute()
            ' Seeks on every run, because the stream position may have moved since the action was
            ' made.
            m_Stream.Seek(m_Position, SeekOrigin.Begin)
            m_Stream.Write(m_Value, m_Count)
        End Sub

        Public Sub New(ByVal stream As BxStream, ByVal position As Long, ByVal value As Byte, ByVal count As Long)
            If stream Is Nothing Then
                Throw New ArgumentNullException("stream")
            End If
            If position < 0 Then
                Throw New ArgumentOutOfRangeException("position")
            End If
            If count < 0 Then
                Throw New ArgumentOutOfRangeException("count")
            End If

            m_Stream = stream
            m_Position = position

            m_Value = value
            m_Count = count
        End Sub

        Public Overrides Function Clone() As IBxAction
            Return New BxBufferedStreamWrite(m_Stream, m_Position, m_Value, m_Count)
        End Function
    End Class
End Namespace
