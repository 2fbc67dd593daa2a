Namespace Omf51.Nodes

    ''' <summary>
    ''' A scope (10H records around it): the module, a block or a procedure, with its debug symbols
    ''' and the records inside it.
    ''' </summary>
    Public Class Omf51Scope
        Inherits Omf51Node

        Private ReadOnly m_debugSymbols As New Omf51DebugSymbols

        Public Property Name As String = String.Empty
        Public Property Typ As Omf51ScopeType
        ''' <summary>
        ''' The nesting level the scope was opened at.
        ''' </summary>
        Public Property Level As Integer

        Public Sub New()
            MyBase.New()
            m_debugSymbols.Parent = Me
        End Sub

        Public Sub New(ByVal name As String, ByVal typ As Omf51ScopeType, ByVal level As Integer)
            Me.New()
            Me.Name = name
            Me.Typ = typ
            Me.Level = level
        End Sub

        Public ReadOnly Property DebugSymbols() As Omf51DebugSymbols
            Get
                Return m_debugSymbols
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Name
        End Function

        ''' <summary>
        ''' Block types: 0 module, 1 block, 2 procedure begin; 3, 4, 5 the matching ends.
        ''' </summary>
        Friend Overrides Sub WriteTo(ByVal writer As OMF51Writer)
            Dim rec As New Omf51RecordBuilder
            rec.WriteByte(CByte(Typ))
            rec.WriteName(Name)
            writer.WriteRecord(Omf51RecordType.ScopeDefinition, rec)

            m_debugSymbols.DefinitionType = If(Typ = Omf51ScopeType.Unit, Omf51DebugTyp.BL51OmfDefinitions, Omf51DebugTyp.Locals)
            m_debugSymbols.WriteTo(writer)
            For Each n As Omf51Node In SubNodes
                n.WriteTo(writer)
            Next

            rec = New Omf51RecordBuilder
            rec.WriteByte(CByte(CInt(Typ) + 3))
            rec.WriteName(Name)
            writer.WriteRecord(Omf51RecordType.ScopeDefinition, rec)
        End Sub

    End Class

    ''' <summary>
    ''' A debug items record (12H) of the given kind; line number items are its subnodes.
    ''' </summary>
    Public Class Omf51Debug
        Inherits Omf51Node

        Public Property Typ As Omf51DebugTyp

        ''' <summary>
        ''' The number of items in the record.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return SubNodes.Count
            End Get
        End Property

        Public Sub New(ByVal typ As Omf51DebugTyp)
            MyBase.New()
            Me.Typ = typ
        End Sub

        Friend Overrides Sub WriteTo(ByVal writer As OMF51Writer)
            If Typ <> Omf51DebugTyp.Omf51LineNumbers Then Return
            Dim rec As New Omf51RecordBuilder
            rec.WriteByte(CByte(Typ))
            For Each n As Omf51Node In SubNodes
                Dim item As Omf51DebugRecordElementSourcePosition = TryCast(n, Omf51DebugRecordElementSourcePosition)
                If item Is Nothing Then Continue For
                rec.WriteByte(CByte(item.SegmentID And &HFF))
                rec.WriteWord(item.Offset)
                rec.WriteWord(item.Line)
            Next
            writer.WriteRecord(Omf51RecordType.DebugItems, rec)
        End Sub

    End Class

    ''' <summary>
    ''' A line number item: the code at Offset in segment SegmentID belongs to source line Line.
    ''' </summary>
    Public Class Omf51DebugRecordElementSourcePosition
        Inherits Omf51Node

        Public Property SegmentID As Integer
        Public Property Offset As UShort
        Public Property Line As Integer

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal segmentID As Integer, ByVal offset As UShort, ByVal line As Integer)
            MyBase.New()
            Me.SegmentID = segmentID
            Me.Offset = offset
            Me.Line = line
        End Sub

        Friend Overrides Sub WriteTo(ByVal writer As OMF51Writer)
            ' Written by the debug items record that holds it.
        End Sub

    End Class

    ''' <summary>
    ''' The type definitions of a translation unit (a type definition record); each descriptor is
    ''' kept as its raw bytes.
    ''' </summary>
    Public Class KeilOmf51TypeDefinition
        Inherits Omf51Node

        Private ReadOnly m_descriptors As New List(Of Byte())

        ''' <summary>
        ''' The index of the first type this record defines.
        ''' </summary>
        Public Property FirstTypeIndex As Long

        Public Sub New(ByVal firstTypeIndex As Long)
            MyBase.New()
            Me.FirstTypeIndex = firstTypeIndex
        End Sub

        Public ReadOnly Property Descriptors() As List(Of Byte())
            Get
                Return m_descriptors
            End Get
        End Property

        Friend Overrides Sub WriteTo(ByVal writer As OMF51Writer)
            If m_descriptors.Count = 0 Then Return
            Dim rec As New Omf51RecordBuilder
            rec.WriteWord(CInt(FirstTypeIndex))
            For Each d As Byte() In m_descriptors
                rec.WriteBytes(d)
            Next
            writer.WriteRecord(Omf51RecordType.KeilTypeDefinition, rec)
        End Sub

    End Class

End Namespace
