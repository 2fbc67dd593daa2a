Imports Bridalio.Shared.Text

Namespace Omf51.Nodes

    ''' <summary>
    ''' A content record (06H): bytes of a segment (ForeignID) starting at Offset in it.
    ''' </summary>
    Public Class Omf51Content
        Inherits Omf51Node

        Private m_data As Byte()

        Public Property ForeignID As Integer
        Public Property Offset As Integer

        Public Sub New(ByVal foreignID As Integer, ByVal offset As Integer, ByVal data As Byte())
            MyBase.New()
            If data Is Nothing Then Throw New ArgumentNullException("data")
            Me.ForeignID = foreignID
            Me.Offset = offset
            m_data = data
        End Sub

        Default Public Property Item(ByVal index As Integer) As Byte
            Get
                Return m_data(index)
            End Get
            Set(ByVal value As Byte)
                m_data(index) = value
            End Set
        End Property

        Public ReadOnly Property Length() As Integer
            Get
                Return m_data.Length
            End Get
        End Property

        Public Function ToArray() As Byte()
            Return CType(m_data.Clone(), Byte())
        End Function

        Public Sub CopyTo(ByVal destination As Byte(), ByVal index As Integer)
            m_data.CopyTo(destination, index)
        End Sub

        ''' <summary>
        ''' A copy of the record with its own bytes, not yet in any tree.
        ''' </summary>
        Public Function Clone() As Omf51Content
            Return New Omf51Content(ForeignID, Offset, ToArray())
        End Function

        ''' <summary>
        ''' The code lookup table that follows this content in its scope, or Nothing.
        ''' </summary>
        Public Function GetCodeLookupTable() As BxOmf51CodeLookup
            Return FindFollowing(Of BxOmf51CodeLookup)()
        End Function

        ''' <summary>
        ''' The first node of type T after this one among its siblings, before the next content.
        ''' </summary>
        Friend Function FindFollowing(Of T As Omf51Node)() As T
            If Parent Is Nothing Then Return Nothing
            Dim siblings As Omf51NodeCollection = Parent.SubNodes
            For i As Integer = siblings.IndexOf(Me) + 1 To siblings.Count - 1
                If TypeOf siblings(i) Is Omf51Content Then Exit For
                Dim found As T = TryCast(siblings(i), T)
                If found IsNot Nothing Then Return found
            Next
            Return Nothing
        End Function

        Friend Overrides Sub WriteTo(ByVal writer As OMF51Writer)
            Dim rec As New Omf51RecordBuilder
            rec.WriteByte(CByte(ForeignID))
            rec.WriteWord(Offset)
            rec.WriteBytes(m_data)
            writer.WriteRecord(Omf51RecordType.Content, rec)
        End Sub

    End Class

    ''' <summary>
    ''' One fixup: at ReferenceLocation in the content, write the ReferenceType part of the address
    ''' of the operand (a segment or external symbol, by BlockID and ID) plus Offset.
    ''' </summary>
    Public Class Omf51FixupItem

        Public Property ReferenceLocation As Integer
        Public Property ReferenceType As Omf51ReferenceType
        Public Property BlockID As Omf51BlockID
        Public Property ID As Integer
        Public Property Offset As Integer

        Public Sub New(ByVal referenceLocation As Integer, ByVal referenceType As Omf51ReferenceType, ByVal blockID As Omf51BlockID, ByVal id As Integer, ByVal offset As Integer)
            Me.ReferenceLocation = referenceLocation
            Me.ReferenceType = referenceType
            Me.BlockID = blockID
            Me.ID = id
            Me.Offset = offset
        End Sub

    End Class

    ''' <summary>
    ''' A fixup record (08H); it belongs to the content record it follows.
    ''' </summary>
    Public Class Omf51Fixup
        Inherits Omf51NodeList(Of Omf51FixupItem)

        Friend Overrides Sub WriteTo(ByVal writer As OMF51Writer)
            Dim rec As New Omf51RecordBuilder
            For Each f As Omf51FixupItem In Me
                rec.WriteWord(f.ReferenceLocation)
                rec.WriteByte(CByte(f.ReferenceType))
                rec.WriteByte(CByte(f.BlockID))
                rec.WriteByte(CByte(f.ID And &HFF))
                rec.WriteWord(f.Offset And &HFFFF)
            Next
            writer.WriteRecord(Omf51RecordType.Fixup, rec)
        End Sub

    End Class

    ''' <summary>
    ''' One entry of the code lookup table: the code at Offset in a segment comes from the source
    ''' position (file, line, column, length) given.
    ''' </summary>
    Public Class BxOmf51CodeLookupItem

        Public Property SegmentID As Integer
        Public Property Offset As Integer
        Public Property FileID As Integer
        Public Property FileOffset As Integer
        Public Property Line As Integer
        Public Property Column As Integer
        Public Property Length As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal segmentID As Integer, ByVal offset As Integer, ByVal fileID As Integer, ByVal fileOffset As Integer, ByVal line As Integer, ByVal column As Integer, ByVal length As Integer)
            Me.SegmentID = segmentID
            Me.Offset = offset
            Me.FileID = fileID
            Me.FileOffset = fileOffset
            Me.Line = line
            Me.Column = column
            Me.Length = length
        End Sub

        Public Function Clone() As BxOmf51CodeLookupItem
            Return New BxOmf51CodeLookupItem(SegmentID, Offset, FileID, FileOffset, Line, Column, Length)
        End Function

    End Class

    ''' <summary>
    ''' The code lookup table of a segment (the source position of each piece of code), written as
    ''' a record of its own (62H); file ids index the module's file lookup.
    ''' </summary>
    Public Class BxOmf51CodeLookup
        Inherits Omf51NodeList(Of BxOmf51CodeLookupItem)

        Private ReadOnly m_files As BxOmf51FileLookup

        Public Sub New(ByVal files As BxOmf51FileLookup)
            MyBase.New()
            m_files = If(files, New BxOmf51FileLookup)
        End Sub

        Public Overloads Sub Add(ByVal segmentID As Integer, ByVal offset As Integer, ByVal fileID As Integer, ByVal fileOffset As Integer, ByVal line As Integer, ByVal column As Integer, ByVal length As Integer)
            Add(New BxOmf51CodeLookupItem(segmentID, offset, fileID, fileOffset, line, column, length))
        End Sub

        ''' <summary>
        ''' Adds the position of a source span; its file is entered into the file lookup.
        ''' </summary>
        Public Overloads Sub Add(ByVal segmentID As Integer, ByVal offset As Integer, ByVal span As BxRawTextSpan)
            Add(segmentID, offset, m_files.Add(span.FilePath), span.Offset, span.LineNumber, span.ColumnNumber, span.Length)
        End Sub

        Public Function Clone() As BxOmf51CodeLookup
            Dim copy As New BxOmf51CodeLookup(m_files)
            For Each item As BxOmf51CodeLookupItem In Me
                copy.Add(item.Clone())
            Next
            Return copy
        End Function

        Friend Overrides Sub WriteTo(ByVal writer As OMF51Writer)
            Dim rec As New Omf51RecordBuilder
            For Each item As BxOmf51CodeLookupItem In Me
                rec.WriteByte(CByte(item.SegmentID And &HFF))
                rec.WriteWord(item.Offset)
                rec.WriteWord(item.FileID)
                rec.WriteDWord(item.FileOffset)
                rec.WriteWord(item.Line)
                rec.WriteWord(item.Column)
                rec.WriteWord(item.Length)
            Next
            writer.WriteRecord(Omf51RecordType.BxCodeLookup, rec)
        End Sub

    End Class

    ''' <summary>
    ''' The source files a module's debug information refers to; a path's index is its file id.
    ''' Written as a record of its own (60H).
    ''' </summary>
    Public Class BxOmf51FileLookup

        Private ReadOnly m_paths As New List(Of String)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The id of the path, entering it when it is new.
        ''' </summary>
        Public Function Add(ByVal path As String) As Integer
            If path Is Nothing Then path = String.Empty
            Dim i As Integer = m_paths.IndexOf(path)
            If i < 0 Then
                m_paths.Add(path)
                i = m_paths.Count - 1
            End If
            Return i
        End Function

        Public Function GetPath(ByVal id As Integer) As String
            Return m_paths(id)
        End Function

        Public ReadOnly Property Count() As Integer
            Get
                Return m_paths.Count
            End Get
        End Property

        Friend Sub WriteTo(ByVal writer As OMF51Writer)
            Dim rec As New Omf51RecordBuilder
            For Each p As String In m_paths
                rec.WriteLongName(p)
            Next
            writer.WriteRecord(Omf51RecordType.BxFileLookup, rec)
        End Sub

    End Class

End Namespace
