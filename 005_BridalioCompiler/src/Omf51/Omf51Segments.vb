Namespace Omf51.Nodes

    ''' <summary>
    ''' One segment definition. Code segments are named after their function (or carry a "PR_"
    ''' prefix, "PR_name_module"); the code and fixups of a segment are the content record whose
    ''' foreign id is the segment id, and the fixup record that follows it.
    ''' </summary>
    Public Class Omf51SegmentItem

        Public Property ID As Integer
        Public Property Name As String = String.Empty
        Public Property SegmentTyp As Omf51SegmentTyp
        Public Property Relocation As Omf51RelocationType
        Public Property MemoryTyp As Omf51SegmentMemoryType
        Public Property SegmentScope As Omf51ScopeType
        Public Property Size As Integer
        ''' <summary>
        ''' The base address of the segment (0 until the linker places it).
        ''' </summary>
        Public Property Offset As UShort
        Public Property AllowOverlaying As Boolean
        Public Property OverlayRegisterBank As Omf51RegisterBank = Omf51RegisterBank.None

        ''' <summary>
        ''' The segment definitions record this segment belongs to.
        ''' </summary>
        Public Property DefinitionsRecord As Omf51SegmentDefinitions

        Public Sub New()
        End Sub

        Public ReadOnly Property IsEmpty() As Boolean
            Get
                Return Size = 0
            End Get
        End Property

        Public ReadOnly Property IsPrefixed() As Boolean
            Get
                Return Name.StartsWith("PR_", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        ''' <summary>
        ''' The code segment of the function main, the entry point of a program.
        ''' </summary>
        Public ReadOnly Property IsMainSegment() As Boolean
            Get
                If SegmentTyp <> Omf51SegmentTyp.Code Then Return False
                Dim functionName As String = Name
                If IsPrefixed Then
                    Dim parts() As String = Name.Split("_"c)
                    If parts.Length > 1 Then functionName = parts(1)
                End If
                Return functionName.Equals("main", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        Private ReadOnly Property Modul() As Omf51Module
            Get
                If DefinitionsRecord Is Nothing Then Return Nothing
                Return DefinitionsRecord.Modul
            End Get
        End Property

        ''' <summary>
        ''' The content record of this segment, or Nothing.
        ''' </summary>
        Public Function GetContent() As Omf51Content
            Dim m As Omf51Module = Modul
            If m Is Nothing Then Return Nothing
            For Each n As Omf51Node In m.Descendants()
                Dim c As Omf51Content = TryCast(n, Omf51Content)
                If c IsNot Nothing AndAlso c.ForeignID = ID Then Return c
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The fixup record that follows this segment's content, or Nothing.
        ''' </summary>
        Public Function GetFixup() As Omf51Fixup
            Dim c As Omf51Content = GetContent()
            If c Is Nothing Then Return Nothing
            Return c.FindFollowing(Of Omf51Fixup)()
        End Function

        ''' <summary>
        ''' The line number items of the module's debug records that lie in this segment.
        ''' </summary>
        Public Function GetSourceDebugItems() As Omf51DebugRecordElementSourcePosition()
            Dim result As New List(Of Omf51DebugRecordElementSourcePosition)
            Dim m As Omf51Module = Modul
            If m IsNot Nothing Then
                For Each n As Omf51Node In m.Descendants()
                    Dim item As Omf51DebugRecordElementSourcePosition = TryCast(n, Omf51DebugRecordElementSourcePosition)
                    If item IsNot Nothing AndAlso item.SegmentID = ID Then result.Add(item)
                Next
            End If
            Return result.ToArray()
        End Function

        ''' <summary>
        ''' A copy of the definition, not yet in any module.
        ''' </summary>
        Public Function Clone() As Omf51SegmentItem
            Dim copy As New Omf51SegmentItem
            copy.ID = ID
            copy.Name = Name
            copy.SegmentTyp = SegmentTyp
            copy.Relocation = Relocation
            copy.MemoryTyp = MemoryTyp
            copy.SegmentScope = SegmentScope
            copy.Size = Size
            copy.Offset = Offset
            copy.AllowOverlaying = AllowOverlaying
            copy.OverlayRegisterBank = OverlayRegisterBank
            Return copy
        End Function

        Public Overrides Function ToString() As String
            Return Name
        End Function

        ''' <summary>
        ''' The SEG INFO byte: type in bits 0-2, register bank in bits 3-4, overlayable in bit 5,
        ''' empty in bit 7.
        ''' </summary>
        Friend Function GetInfoByte() As Byte
            Dim info As Integer = CInt(SegmentTyp) And 7
            If AllowOverlaying Then
                info = info Or &H20
                If OverlayRegisterBank <> Omf51RegisterBank.None Then info = info Or (CInt(OverlayRegisterBank) << 3)
            End If
            If IsEmpty Then info = info Or &H80
            Return CByte(info)
        End Function

        Friend Sub SetInfoByte(ByVal info As Byte)
            SegmentTyp = CType(info And 7, Omf51SegmentTyp)
            AllowOverlaying = (info And &H20) <> 0
            If AllowOverlaying Then
                OverlayRegisterBank = CType((info >> 3) And 3, Omf51RegisterBank)
            Else
                OverlayRegisterBank = Omf51RegisterBank.None
            End If
        End Sub

    End Class

    ''' <summary>
    ''' A segment definition the backend builds.
    ''' </summary>
    Public Class BxOmf51SegmentItem
        Inherits Omf51SegmentItem

        Public Sub New()
            MyBase.New()
        End Sub

    End Class

    ''' <summary>
    ''' The segment definitions record (0EH) of a module.
    ''' </summary>
    Public Class Omf51SegmentDefinitions
        Inherits Omf51NodeList(Of Omf51SegmentItem)

        Protected Overrides Sub OnInsert(ByVal item As Omf51SegmentItem)
            item.DefinitionsRecord = Me
        End Sub

        ''' <summary>
        ''' The list index of the segment with the given id, or -1.
        ''' </summary>
        Public Function IndexOfID(ByVal id As Integer) As Integer
            For i As Integer = 0 To Count - 1
                If Me(i).ID = id Then Return i
            Next
            Return -1
        End Function

        ''' <summary>
        ''' The next segment id: one above the highest in use. Ids 0 (absolute) and 1 (the
        ''' backend's placeholder for a function's own segment) are never given out.
        ''' </summary>
        Public Function GetFreeSegmentID() As Integer
            Dim highest As Integer = 1
            For Each s As Omf51SegmentItem In Me
                If s.ID > highest Then highest = s.ID
            Next
            Return highest + 1
        End Function

        Friend Overrides Sub WriteTo(ByVal writer As OMF51Writer)
            Dim rec As New Omf51RecordBuilder
            For Each s As Omf51SegmentItem In Me
                rec.WriteByte(CByte(s.ID))
                rec.WriteByte(s.GetInfoByte())
                rec.WriteByte(CByte(s.Relocation))
                ' The reserved byte carries the memory class the linker places the segment in.
                rec.WriteByte(CByte(s.MemoryTyp))
                rec.WriteWord(s.Offset)
                rec.WriteWord(s.Size)
                rec.WriteName(s.Name)
            Next
            writer.WriteRecord(Omf51RecordType.SegmentDefinitions, rec)
        End Sub

    End Class

End Namespace
