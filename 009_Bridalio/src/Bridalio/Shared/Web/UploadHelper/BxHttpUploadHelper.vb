Imports System.IO
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text


Namespace Bridalio.Shared.Web.UploadHelper
Public Class BxHttpUploadHelper
    ''' <summary>
    ''' A separate shared client with the HttpClient default timeout, independent of the 50-second
    ''' one in BxWeb.
    ''' </summary>
    Private Shared ReadOnly _httpClient As New HttpClient()

    ''' <summary>
    ''' Sends form fields and files as one multipart POST and returns the body as a string. Throws
    ''' HttpRequestException on a non-success status.
    ''' </summary>
    Public Shared Function Upload(url As String, files As BxUploadFile(), formdata As Specialized.NameValueCollection, Optional proxy As System.Net.IWebProxy = Nothing) As String
        ' HttpClient object is supposed to be reused.

        Using content As New MultipartFormDataContent
            ' Enumerating the collection yields keys. A null value makes StringContent throw.
            For Each formitem As String In formdata
                content.Add(New StringContent(formdata(formitem)), formitem)
            Next


            ' Generate fieldname if necessary
            Dim filenum As Integer = 0
            ' The counter advances only for unnamed files, so names {Nothing, "x", Nothing} become
            ' file0, x, file1. The assigned name is written back to the caller's object.
            For Each _file In files
                If String.IsNullOrEmpty(_file.FieldName) Then
                    _file.FieldName = "file" & filenum
                    filenum += 1
                End If

                ' The stream is read from its current position. Disposing the multipart content
                ' also disposes this StreamContent and the stream it wraps.
                Dim streamContent As New StreamContent(_file.Data)
                streamContent.Headers.ContentType = New MediaTypeHeaderValue(_file.ContentType)
                content.Add(streamContent, _file.FieldName, _file.FileName)
            Next

            ' Wait till completion.
            Using _proxyClient As HttpClient = If(proxy Is Nothing, Nothing, New HttpClient(New HttpClientHandler With {.Proxy = proxy, .UseProxy = True}, True) With {.Timeout = _httpClient.Timeout}), _response = If(_proxyClient, _httpClient).PostAsync(url, content).GetAwaiter.GetResult
                ' Make sure it's success.
                ' You may want to display friendly message without throwing exception here.
                _response.EnsureSuccessStatusCode()
                Return _response.Content.ReadAsStringAsync.GetAwaiter.GetResult
            End Using
        End Using
    End Function
End Class

''' <summary>
''' Represents a file to be uploaded
''' </summary>
''' <remarks>
''' This class holds the file to be uploaded.
''' In case a fieldname is not given a suitable free file-number is assigned
''' </remarks>
Public Class BxUploadFile
    ''' <summary>
    ''' Data must be readable for the upload. FieldName is the only member that can change after
    ''' construction.
    ''' </summary>
    Public ReadOnly Property Data As Stream
    Public ReadOnly Property FileName As String
    Public Property FieldName As String
    Public ReadOnly Property ContentType As String
    Public Sub New(aStream As Stream, aFilename As String, aFieldname As String, aContentType As String)
        Data = aStream
        FileName = aFilename
        FieldName = aFieldname
        ContentType = aContentType
    End Sub

    ''' <summary>
    ''' Opens the file at once for reading, so a missing file throws here rather than at upload
    ''' time.
    ''' </summary>
    Public Sub New(aFilename As String, aFieldname As String, aContentType As String)
        Me.New(File.OpenRead(aFilename), Path.GetFileName(aFilename), aFieldname, aContentType)
    End Sub

    Public Sub New(aFileName As String)
        ' A Nothing field name makes Upload assign file0, file1 and so on.
        Me.New(aFileName, Nothing, "application/octet-stream")
    End Sub
End Class

Public MustInherit Class BxMimePart
    Private ReadOnly myHeaders As New Specialized.NameValueCollection

    Public MustOverride ReadOnly Property Data As System.IO.Stream


    ''' <summary>
    ''' Defines the header for this mime part including all necessary header- and footerdata
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' This is a bare text representation of a key-value table for all known headers of this part
    ''' </remarks>
    ReadOnly Property Headers As System.Collections.Specialized.NameValueCollection
        Get
            Return myHeaders
        End Get
    End Property


    Private myHeader As Byte()
    ReadOnly Property Header As Byte()
        Get
            Return myHeader
        End Get
    End Property

    ''' <summary>
    ''' Builds and caches the part header, then returns the part's total byte size. Data must be set
    ''' and seekable. For example, boundary "b" with header "Content-Type: text/plain" gives a
    ''' 33-byte header; 5 data bytes plus the trailing 2 bring the total to 40.
    ''' </summary>
    Public Function GenerateHeaderFooterData(boundery As String) As Long
        Dim builder As New System.Text.StringBuilder
        builder.Append("--")
        builder.Append(boundery)
        builder.AppendLine()

        For Each key In Headers.AllKeys
            builder.Append(key)
            builder.Append(": ")
            builder.AppendLine(Headers.Item(key))
        Next
        builder.AppendLine()

        ' Header stays Nothing until this method runs.
        myHeader = Encoding.UTF8.GetBytes(builder.ToString)

        Return Header.Length + Data.Length + 2
    End Function
End Class

Public Class BxStreamMimePart
    Inherits BxMimePart
    Private myData As IO.Stream
    Public Overrides ReadOnly Property Data As IO.Stream
        Get
            Return myData
        End Get
    End Property
    ''' <summary>
    ''' Stores the stream as given, without copying it.
    ''' </summary>
    Public Sub SetStream(value As System.IO.Stream)
        myData = value
    End Sub
End Class

Public Class BxStringMimePart
    Inherits BxMimePart
    Private myData As IO.Stream
    Public Overrides ReadOnly Property Data As IO.Stream
        Get
            Return myData
        End Get
    End Property
    Public WriteOnly Property StringData As String
        Set(Value As String)
            ' Each assignment replaces the previous stream with fresh UTF-8 bytes.
            myData = New IO.MemoryStream(Encoding.UTF8.GetBytes(Value))
        End Set
    End Property
End Class

End Namespace
