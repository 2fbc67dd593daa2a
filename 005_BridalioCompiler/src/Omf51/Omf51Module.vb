Namespace Omf51.Nodes

    ''' <summary>
    ''' One OMF-51 module: its segment definitions, public and external symbols, the file table of
    ''' its debug information, and the module scope that holds contents, fixups and debug records.
    ''' </summary>
    Public Class Omf51Module
        Inherits Omf51Node

        Private ReadOnly m_segments As New Omf51SegmentDefinitions
        Private ReadOnly m_publics As New Omf51PublicSymbols
        Private ReadOnly m_externs As New Omf51ExternSymbols
        Private ReadOnly m_fileLookup As New BxOmf51FileLookup
        Private ReadOnly m_scope As Omf51Scope

        Public Property Creator As Omf51Creator
        Public Property Name As String

        ''' <summary>
        ''' The register banks the module uses (REG MSK of the module end record), one bit per bank.
        ''' </summary>
        Public Property RegisterMask As Byte

        ''' <summary>
        ''' Creates a module; segments and publicSymbols, when given, are its first entries.
        ''' </summary>
        Public Sub New(ByVal creator As Omf51Creator, ByVal name As String, ByVal segments As IEnumerable(Of Omf51SegmentItem), ByVal publicSymbols As IEnumerable(Of Omf51PublicSymbolItem))
            MyBase.New()
            Me.Creator = creator
            Me.Name = If(name, String.Empty)
            m_segments.Parent = Me
            m_publics.Parent = Me
            m_externs.Parent = Me
            m_scope = New Omf51Scope(Me.Name, Omf51ScopeType.Unit, 0)
            SubNodes.Add(m_scope)
            If segments IsNot Nothing Then
                For Each s As Omf51SegmentItem In segments
                    m_segments.Add(s)
                Next
            End If
            If publicSymbols IsNot Nothing Then
                For Each p As Omf51PublicSymbolItem In publicSymbols
                    m_publics.Add(p)
                Next
            End If
        End Sub

        Public Overrides ReadOnly Property Modul() As Omf51Module
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Segments() As Omf51SegmentDefinitions
            Get
                Return m_segments
            End Get
        End Property

        Public ReadOnly Property PublicSymbols() As Omf51PublicSymbols
            Get
                Return m_publics
            End Get
        End Property

        Public ReadOnly Property ExternSymbols() As Omf51ExternSymbols
            Get
                Return m_externs
            End Get
        End Property

        ''' <summary>
        ''' The source files the debug information of this module refers to, by index.
        ''' </summary>
        Public ReadOnly Property FileLookup() As BxOmf51FileLookup
            Get
                Return m_fileLookup
            End Get
        End Property

        ''' <summary>
        ''' The outermost scope of the module.
        ''' </summary>
        Public ReadOnly Property ModulScope() As Omf51Scope
            Get
                Return m_scope
            End Get
        End Property

        ''' <summary>
        ''' True while any segment still has to be placed by the linker.
        ''' </summary>
        Public ReadOnly Property IsRelocateable() As Boolean
            Get
                For Each s As Omf51SegmentItem In m_segments
                    If s.Relocation <> Omf51RelocationType.none Then Return True
                Next
                Return False
            End Get
        End Property

        Friend Overrides Sub WriteTo(ByVal writer As OMF51Writer)
            Dim rec As New Omf51RecordBuilder
            rec.WriteName(Name)
            rec.WriteByte(CByte(Creator))
            rec.WriteByte(0)
            writer.WriteRecord(Omf51RecordType.ModuleHeader, rec)

            If m_segments.Count > 0 Then m_segments.WriteTo(writer)
            If m_publics.Count > 0 Then m_publics.WriteTo(writer)
            If m_externs.Count > 0 Then m_externs.WriteTo(writer)
            If m_fileLookup.Count > 0 Then m_fileLookup.WriteTo(writer)

            For Each n As Omf51Node In SubNodes
                n.WriteTo(writer)
            Next

            rec = New Omf51RecordBuilder
            rec.WriteName(Name)
            rec.WriteWord(0)
            rec.WriteByte(RegisterMask)
            rec.WriteByte(0)
            writer.WriteRecord(Omf51RecordType.ModuleEnd, rec)
        End Sub

    End Class

End Namespace
