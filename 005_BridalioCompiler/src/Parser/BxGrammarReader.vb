Option Strict On
Option Explicit On
Option Infer Off

Imports System.IO
Imports System.Text

Namespace Parser

    ''' <summary>
    ''' Reads a compiled grammar table file in the CGT version-1 layout: a header string
    ''' ("GOLD Parser Tables/v1.0", UTF-16, zero-terminated) followed by records. Each record is the
    ''' byte 'M', a 16-bit entry count and the entries; each entry is a type byte followed by its
    ''' value: 'E' empty, 'b' byte, 'B' boolean (one byte), 'I' 16-bit integer (little-endian),
    ''' 'S' UTF-16 string ended by a zero character. The first entry of a record is its record code.
    ''' </summary>
    Friend Class BxGrammarReader

        Private Const RecordContentMulti As Byte = 77 ' M

        Private mReader As BinaryReader
        Private mHeader As String
        Private mEntriesLeft As Integer

        ''' <summary>
        ''' Opens the file and reads its header; a file that is not a table of version 1 throws.
        ''' </summary>
        Public Sub New(ByVal path As String)
            If path Is Nothing Then Throw New ArgumentNullException("path")
            mReader = New BinaryReader(File.OpenRead(path), Encoding.Unicode)
            mHeader = ReadString()
            If Not mHeader.EndsWith("/v1.0", StringComparison.Ordinal) Then
                mReader.Close()
                Throw New CalleVioException("Unknown grammar table version: " & mHeader)
            End If
        End Sub

        ''' <summary>
        ''' The header string of the file, e.g. "GOLD Parser Tables/v1.0".
        ''' </summary>
        Public ReadOnly Property Header() As String
            Get
                Return mHeader
            End Get
        End Property

        Private Function ReadString() As String
            Dim sb As New StringBuilder
            Dim c As Integer = mReader.ReadUInt16()
            While c <> 0
                sb.Append(ChrW(c))
                c = mReader.ReadUInt16()
            End While
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Moves to the next record; False at the end of the file. Entries the caller left unread in
        ''' the current record are skipped.
        ''' </summary>
        Public Function MoveNext() As Boolean
            While mEntriesLeft > 0
                RetrieveNext()
            End While
            If mReader.BaseStream.Position >= mReader.BaseStream.Length Then
                Return False
            End If
            Dim content As Byte = mReader.ReadByte()
            If content <> RecordContentMulti Then
                Throw New CalleVioException("Invalid record start in grammar table")
            End If
            mEntriesLeft = mReader.ReadUInt16()
            Return True
        End Function

        ''' <summary>
        ''' True when every entry of the current record has been read.
        ''' </summary>
        Public Function RetrieveDone() As Boolean
            Return mEntriesLeft <= 0
        End Function

        ''' <summary>
        ''' Reads the next entry of the current record: an Integer for byte and integer entries, a
        ''' Boolean, a String, or String.Empty for an empty entry. Returns Nothing once the record is
        ''' used up.
        ''' </summary>
        Public Function RetrieveNext() As Object
            If mEntriesLeft <= 0 Then
                Return Nothing
            End If
            mEntriesLeft -= 1
            Dim entryType As Byte = mReader.ReadByte()
            Select Case entryType
                Case CByte(CalleVioEntryContent.Empty)
                    Return String.Empty
                Case CByte(CalleVioEntryContent.Byte)
                    Return CInt(mReader.ReadByte())
                Case CByte(CalleVioEntryContent.Boolean)
                    Return mReader.ReadByte() <> 0
                Case CByte(CalleVioEntryContent.Integer)
                    Return CInt(mReader.ReadUInt16())
                Case CByte(CalleVioEntryContent.String)
                    Return ReadString()
                Case Else
                    Throw New CalleVioException("Invalid entry type in grammar table: " & entryType.ToString())
            End Select
        End Function

        Public Function RetrieveNextInteger() As Integer
            Return Convert.ToInt32(RetrieveNext())
        End Function

        Public Function RetrieveNextShort() As Short
            Return CShort(RetrieveNextInteger())
        End Function

        Public Function RetrieveNextString() As String
            Return Convert.ToString(RetrieveNext())
        End Function

        Public Function RetrieveNextBoolean() As Boolean
            Return Convert.ToBoolean(RetrieveNext())
        End Function

        Public Sub Close()
            mReader.Close()
        End Sub

    End Class

End Namespace
