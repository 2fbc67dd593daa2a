Imports System.IO
Imports System.Text
Imports Bridalio.Compiler.Omf51.Nodes

Namespace Omf51

    ''' <summary>
    ''' Record types of the OMF-51 object format, and the records of their own this compiler adds
    ''' for its debug information (file lookup, code lookup).
    ''' </summary>
    Friend Enum Omf51RecordType As Byte
        ModuleHeader = &H2
        ModuleEnd = &H4
        Content = &H6
        Fixup = &H8
        SegmentDefinitions = &HE
        ScopeDefinition = &H10
        DebugItems = &H12
        PublicDefinitions = &H16
        ExternalDefinitions = &H18
        KeilTypeDefinition = &H20
        LibraryModuleLocations = &H26
        LibraryModuleNames = &H28
        LibraryDictionary = &H2A
        LibraryHeader = &H2C
        BxFileLookup = &H60
        BxCodeLookup = &H62
    End Enum

    ''' <summary>
    ''' Collects the content of one record: bytes, little-endian words, names (length byte and
    ''' characters).
    ''' </summary>
    Friend Class Omf51RecordBuilder

        Private ReadOnly m_stream As New MemoryStream

        Public Sub WriteByte(ByVal value As Byte)
            m_stream.WriteByte(value)
        End Sub

        Public Sub WriteWord(ByVal value As Integer)
            m_stream.WriteByte(CByte(value And &HFF))
            m_stream.WriteByte(CByte((value >> 8) And &HFF))
        End Sub

        Public Sub WriteDWord(ByVal value As Integer)
            WriteWord(value And &HFFFF)
            WriteWord((value >> 16) And &HFFFF)
        End Sub

        Public Sub WriteBytes(ByVal data As Byte())
            m_stream.Write(data, 0, data.Length)
        End Sub

        Public Sub WriteName(ByVal name As String)
            Dim bytes As Byte() = Encoding.ASCII.GetBytes(If(name, String.Empty))
            If bytes.Length > 255 Then Throw New ArgumentException("Name longer than 255 characters: " & name)
            m_stream.WriteByte(CByte(bytes.Length))
            WriteBytes(bytes)
        End Sub

        ''' <summary>
        ''' A name longer than 255 characters (a path): 16-bit length and UTF-8 characters.
        ''' </summary>
        Public Sub WriteLongName(ByVal name As String)
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(If(name, String.Empty))
            WriteWord(bytes.Length)
            WriteBytes(bytes)
        End Sub

        Public Function ToArray() As Byte()
            Return m_stream.ToArray()
        End Function

    End Class

    ''' <summary>
    ''' Writes OMF-51 files: records of a type byte, a 16-bit length (content plus checksum), the
    ''' content and a checksum byte that makes the sum of all bytes of the record zero.
    ''' </summary>
    Public Class OMF51Writer
        Implements IDisposable

        ''' <summary>
        ''' Type, length, five bytes of content and checksum.
        ''' </summary>
        Friend Const LibraryHeaderRecordLength As Integer = 9

        Private m_stream As Stream
        Private ReadOnly m_leaveOpen As Boolean

        Public Sub New(ByVal path As String)
            Me.New(New FileStream(path, FileMode.Create, FileAccess.Write), False)
        End Sub

        Friend Sub New(ByVal stream As Stream, ByVal leaveOpen As Boolean)
            If stream Is Nothing Then Throw New ArgumentNullException("stream")
            m_stream = stream
            m_leaveOpen = leaveOpen
        End Sub

        Friend ReadOnly Property Position() As Long
            Get
                Return m_stream.Position
            End Get
        End Property

        Public Sub BeginOmf51Document()
        End Sub

        Public Sub EndOmf51Document()
            m_stream.Flush()
        End Sub

        ''' <summary>
        ''' Writes a module (object file), a library, or any other node with its records.
        ''' </summary>
        Public Sub SerializeOmfNode(ByVal node As Omf51Node)
            If node Is Nothing Then Throw New ArgumentNullException("node")
            node.WriteTo(Me)
        End Sub

        ''' <summary>
        ''' The library header: the module count and the file position of the module names record.
        ''' </summary>
        Public Sub WriteLibraryHeaderRecord(ByVal moduleCount As Integer, ByVal moduleNamesPosition As Long)
            Dim rec As New Omf51RecordBuilder
            rec.WriteWord(moduleCount)
            rec.WriteWord(CInt(moduleNamesPosition \ 128))
            rec.WriteByte(CByte(moduleNamesPosition Mod 128))
            WriteRecord(Omf51RecordType.LibraryHeader, rec)
        End Sub

        Public Sub WriteLibraryModuleNames(ByVal names As String())
            Dim rec As New Omf51RecordBuilder
            For Each n As String In names
                rec.WriteName(n)
            Next
            WriteRecord(Omf51RecordType.LibraryModuleNames, rec)
        End Sub

        Friend Sub WriteRecord(ByVal type As Omf51RecordType, ByVal content As Omf51RecordBuilder)
            Dim data As Byte() = content.ToArray()
            Dim length As Integer = data.Length + 1
            If length > &HFFFF Then Throw New InvalidOperationException("Record too long")
            Dim sum As Integer = CInt(type) + (length And &HFF) + (length >> 8)
            m_stream.WriteByte(CByte(type))
            m_stream.WriteByte(CByte(length And &HFF))
            m_stream.WriteByte(CByte(length >> 8))
            m_stream.Write(data, 0, data.Length)
            For Each b As Byte In data
                sum += b
            Next
            m_stream.WriteByte(CByte((256 - (sum And &HFF)) And &HFF))
        End Sub

        Friend Sub WriteRaw(ByVal data As Byte())
            m_stream.Write(data, 0, data.Length)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If m_stream IsNot Nothing Then
                m_stream.Flush()
                If Not m_leaveOpen Then m_stream.Dispose()
                m_stream = Nothing
            End If
        End Sub

    End Class

End Namespace
