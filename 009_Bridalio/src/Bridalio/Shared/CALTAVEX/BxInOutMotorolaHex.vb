Imports MotorolaSRecords

Namespace Bridalio.Shared.CALTAVEX
    ''' <summary>
    ''' Motorola S-record reading and writing for BxFileIO; the record work is done by
    ''' BxMotorolaSRecord.
    ''' </summary>
    Public Class BxInOutMotorolaHex

        Friend Shared Sub LoadMotorolaSRecordFile(ByVal fileName As String, ByRef databuffer() As Byte, ByVal userOffset As Integer, ByVal preserve As Boolean, ByVal initValue As Byte, ByVal databufferByteCount As Int32, ByVal bufferOverSize As Int32)
            BxMotorolaSRecord.LoadIntoBuffer(fileName, databuffer, userOffset, preserve, initValue, databufferByteCount, bufferOverSize)
        End Sub

        ''' <summary>
        ''' Loads the records into a new document, or over the bytes of preserveDocument when one
        ''' is given.
        ''' </summary>
        Public Shared Function LoadMotorolaSRecordFile(ByVal aFilePath As String, ByVal preserveDocument As BxBinaryDocument) As BxBinaryDocument
            Dim loaded As BxBinaryDocument = BxMotorolaSRecord.LoadDocument(aFilePath)
            If preserveDocument Is Nothing Then Return loaded
            Using loaded
                Dim data() As Byte = loaded.ReadAll()
                preserveDocument.Seek(0, IO.SeekOrigin.Begin)
                preserveDocument.Write(data, 0, data.Length)
            End Using
            Return preserveDocument
        End Function

        Friend Shared Sub SaveMotorolaSRecordFile(ByVal fileName As String, ByRef databuffer() As Byte, ByVal databufferByteCount As Int32, ByVal minLength As Int32)
            BxMotorolaSRecord.SaveRecords(fileName, databuffer, databufferByteCount, minLength)
        End Sub

    End Class
End Namespace
