Namespace Omf51.Nodes

    ''' <summary>
    ''' The SYM INFO of a symbol: its usage (bits 0-2), whether it is a variable (bit 6) or a
    ''' procedure, indirectly callable (bit 7), bound to a register bank (bit 4, bank in bits 3-4).
    ''' </summary>
    Public Class Omf51SymbolInfo

        Public Property Usage As Omf51SymbolUsage
        Public Property IsFunction As Boolean
        Public Property IndirectlyCallable As Boolean
        Public Property RestrictRegisterBanks As Boolean
        Public Property RegisterBank As Omf51RegisterBank = Omf51RegisterBank.None

        Public Sub New()
        End Sub

        Friend Function ToByte() As Byte
            Dim info As Integer = CInt(Usage) And 7
            If Not IsFunction Then info = info Or &H40
            If IndirectlyCallable Then info = info Or &H80
            If RestrictRegisterBanks Then
                info = info Or &H10
                If RegisterBank <> Omf51RegisterBank.None Then info = info Or (CInt(RegisterBank) << 3)
            End If
            Return CByte(info)
        End Function

        Friend Shared Function FromByte(ByVal info As Byte) As Omf51SymbolInfo
            Dim result As New Omf51SymbolInfo
            result.Usage = CType(info And 7, Omf51SymbolUsage)
            result.IsFunction = (info And &H40) = 0
            result.IndirectlyCallable = (info And &H80) <> 0
            result.RestrictRegisterBanks = (info And &H10) <> 0
            If result.RestrictRegisterBanks Then result.RegisterBank = CType((info >> 3) And 3, Omf51RegisterBank)
            Return result
        End Function

    End Class

    ''' <summary>
    ''' A public symbol: a name defined at an offset in one of the module's segments (ForeignID).
    ''' </summary>
    Public Class Omf51PublicSymbolItem

        Public Property ForeignID As Integer
        Public Property Offset As Integer
        Public Property Name As String = String.Empty
        Public Property Usage As Omf51SymbolUsage
        Public Property Kind As Omf51SymbolKind
        Public Property IndirectlyCallable As Boolean
        Public Property RegisterBankLimitation As Boolean
        Public Property RegisterBank As Omf51RegisterBank = Omf51RegisterBank.None

        Public Sub New()
        End Sub

        Public Sub New(ByVal foreignID As Integer, ByVal offset As Integer, ByVal indirectlyCallable As Boolean, ByVal isVariable As Boolean, ByVal registerBankLimitation As Boolean, ByVal registerBank As Omf51RegisterBank, ByVal usage As Omf51SymbolUsage, ByVal name As String)
            Me.ForeignID = foreignID
            Me.Offset = offset
            Me.IndirectlyCallable = indirectlyCallable
            Me.Kind = If(isVariable, Omf51SymbolKind.Variable, Omf51SymbolKind.Function)
            Me.RegisterBankLimitation = registerBankLimitation
            Me.RegisterBank = registerBank
            Me.Usage = usage
            Me.Name = name
        End Sub

        Friend Function GetInfo() As Omf51SymbolInfo
            Return New Omf51SymbolInfo With {.Usage = Usage, .IsFunction = (Kind = Omf51SymbolKind.Function),
                .IndirectlyCallable = IndirectlyCallable, .RestrictRegisterBanks = RegisterBankLimitation, .RegisterBank = RegisterBank}
        End Function

        Friend Sub SetInfo(ByVal info As Omf51SymbolInfo)
            Usage = info.Usage
            Kind = If(info.IsFunction, Omf51SymbolKind.Function, Omf51SymbolKind.Variable)
            IndirectlyCallable = info.IndirectlyCallable
            RegisterBankLimitation = info.RestrictRegisterBanks
            RegisterBank = info.RegisterBank
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function

    End Class

    ''' <summary>
    ''' A public symbol the backend builds.
    ''' </summary>
    Public Class BxOmf51PublicSymbolItem
        Inherits Omf51PublicSymbolItem

        Public Sub New()
            MyBase.New()
        End Sub

    End Class

    ''' <summary>
    ''' The public definitions record (16H) of a module.
    ''' </summary>
    Public Class Omf51PublicSymbols
        Inherits Omf51NodeList(Of Omf51PublicSymbolItem)

        Friend Overrides Sub WriteTo(ByVal writer As OMF51Writer)
            Dim rec As New Omf51RecordBuilder
            For Each p As Omf51PublicSymbolItem In Me
                rec.WriteByte(CByte(p.ForeignID))
                rec.WriteByte(p.GetInfo().ToByte())
                rec.WriteWord(p.Offset)
                rec.WriteByte(0)
                rec.WriteName(p.Name)
            Next
            writer.WriteRecord(Omf51RecordType.PublicDefinitions, rec)
        End Sub

    End Class

    ''' <summary>
    ''' An external symbol: a name the module uses and another module defines, referred to by
    ''' fixups through its EXT ID.
    ''' </summary>
    Public Class Omf51ExternSymbolItem

        Public Property EXT_ID As Integer
        Public Property Name As String = String.Empty
        Public Property Info As Omf51SymbolInfo = New Omf51SymbolInfo

        Public Sub New()
        End Sub

        Public Sub New(ByVal extID As Integer, ByVal name As String, ByVal info As Omf51SymbolInfo)
            Me.EXT_ID = extID
            Me.Name = name
            If info IsNot Nothing Then Me.Info = info
        End Sub

        Public ReadOnly Property IS_VARIABLE() As Boolean
            Get
                Return Not Info.IsFunction
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Name
        End Function

    End Class

    ''' <summary>
    ''' The external definitions record (18H) of a module; EXT IDs count from 0 in order of
    ''' addition.
    ''' </summary>
    Public Class Omf51ExternSymbols
        Inherits Omf51NodeList(Of Omf51ExternSymbolItem)

        Public Function IndexOfID(ByVal id As Integer) As Integer
            For i As Integer = 0 To Count - 1
                If Me(i).EXT_ID = id Then Return i
            Next
            Return -1
        End Function

        Public Overloads Function Contains(ByVal name As String) As Boolean
            Return IndexOfName(name) >= 0
        End Function

        Private Function IndexOfName(ByVal name As String) As Integer
            For i As Integer = 0 To Count - 1
                If Me(i).Name = name Then Return i
            Next
            Return -1
        End Function

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As Omf51ExternSymbolItem
            Get
                Dim i As Integer = IndexOfName(name)
                If i < 0 Then Throw New KeyNotFoundException(name)
                Return Me(i)
            End Get
        End Property

        ''' <summary>
        ''' Adds an external symbol with the next free EXT ID.
        ''' </summary>
        Public Overloads Sub Add(ByVal name As String, ByVal info As Omf51SymbolInfo)
            Dim nextID As Integer = 0
            For Each e As Omf51ExternSymbolItem In Me
                If e.EXT_ID >= nextID Then nextID = e.EXT_ID + 1
            Next
            Add(New Omf51ExternSymbolItem(nextID, name, info))
        End Sub

        Friend Overrides Sub WriteTo(ByVal writer As OMF51Writer)
            Dim rec As New Omf51RecordBuilder
            For Each e As Omf51ExternSymbolItem In Me
                rec.WriteByte(CByte(Omf51BlockID.External))
                rec.WriteByte(CByte(e.EXT_ID))
                rec.WriteByte(e.Info.ToByte())
                rec.WriteByte(0)
                rec.WriteName(e.Name)
            Next
            writer.WriteRecord(Omf51RecordType.ExternalDefinitions, rec)
        End Sub

    End Class

    ''' <summary>
    ''' A debug symbol: a name at an offset in a segment (ForeignID).
    ''' </summary>
    Public Class Omf51DebugSymbol

        Public Property ForeignID As Integer
        Public Property Offset As Integer
        Public Property Name As String = String.Empty
        Public Property Info As Omf51SymbolInfo = New Omf51SymbolInfo

        Public Sub New()
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function

    End Class

    ''' <summary>
    ''' A debug symbol the backend builds. A new one is a data variable in the function's own data
    ''' segment (ForeignID 1, the placeholder the backend replaces by that segment's id) until
    ''' set otherwise; it also keeps its source position and type.
    ''' </summary>
    Public Class BxOmf51DebugSymbol
        Inherits Omf51DebugSymbol

        Public Property FileIndex As Integer
        Public Property FileOffset As Integer
        Public Property LineNumber As Integer
        Public Property ColumnNumber As Integer
        Public Property SpanLength As Integer
        Public Property TypeIndex As DebugType

        Public Sub New()
            MyBase.New()
            ForeignID = 1
            Info.Usage = Omf51SymbolUsage.Data
        End Sub

    End Class

    ''' <summary>
    ''' The debug symbols of a scope, written as a debug items record (12H) of the given kind.
    ''' </summary>
    Public Class Omf51DebugSymbols
        Inherits Omf51NodeList(Of Omf51DebugSymbol)

        Public Property DefinitionType As Omf51DebugTyp = Omf51DebugTyp.Locals

        Friend Overrides Sub WriteTo(ByVal writer As OMF51Writer)
            If Count = 0 Then Return
            Dim rec As New Omf51RecordBuilder
            rec.WriteByte(CByte(DefinitionType))
            For Each s As Omf51DebugSymbol In Me
                rec.WriteByte(CByte(s.ForeignID And &HFF))
                rec.WriteByte(s.Info.ToByte())
                rec.WriteWord(s.Offset)
                ' The reserved byte carries the type index of a symbol the backend built.
                Dim bx As BxOmf51DebugSymbol = TryCast(s, BxOmf51DebugSymbol)
                rec.WriteByte(If(bx IsNot Nothing, CByte(bx.TypeIndex), CByte(0)))
                rec.WriteName(s.Name)
            Next
            writer.WriteRecord(Omf51RecordType.DebugItems, rec)
        End Sub

    End Class

End Namespace
