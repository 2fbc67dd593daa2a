Namespace Omf51

    ''' <summary>
    ''' The translator that wrote a module: the TRN ID byte of the module header record. Object
    ''' modules of the compiler carry the translator id, modules written by the linker the linker
    ''' (RL51) id.
    ''' </summary>
    Public Enum Omf51Creator As Byte
        ASM51 = &HFD
        Bridalio = &HFD
        PLM51 = &HFE
        RL51 = &HFF
        EBxLinkerRetro = &HFF
    End Enum

    ''' <summary>
    ''' The segment type, bits 0 to 2 of the SEG INFO byte of a segment definition.
    ''' </summary>
    Public Enum Omf51SegmentTyp As Byte
        Code = 0
        XData = 1
        Data = 2
        IData = 3
        Bit = 4
    End Enum

    ''' <summary>
    ''' The memory class a segment is placed in by the linker. Absolute segments are grouped with
    ''' the register banks, which are the absolute area of the data memory.
    ''' </summary>
    Public Enum Omf51SegmentMemoryType As Byte
        Code = 0
        XData = 1
        Data = 2
        IData = 3
        BitGroup = 4
        BitPage = 5
        Reg = 6
        Abs = 6
        Ext_1 = 7
        Ext_2 = 8
        Ext_3 = 9
        Ext_4 = 10
    End Enum

    ''' <summary>
    ''' The REL TYP byte of a segment definition: none marks an absolute (placed) segment, P a
    ''' relocatable unit segment.
    ''' </summary>
    Public Enum Omf51RelocationType As Byte
        none = 0
        P = 1
        Unit = 1
        BitAddressable = 2
        InPage = 3
        InBlock = 4
        Page = 5
    End Enum

    ''' <summary>
    ''' The block type of a scope definition record: a module, a block (class) or a procedure.
    ''' </summary>
    Public Enum Omf51ScopeType As Byte
        Unit = 0
        [class] = 1
        Local = 2
    End Enum

    ''' <summary>
    ''' The usage of a symbol, bits 0 to 2 of the SYM INFO byte. An extern function has no usage of
    ''' its own and counts as code.
    ''' </summary>
    Public Enum Omf51SymbolUsage As Byte
        Code = 0
        None = 0
        XData = 1
        Data = 2
        IData = 3
        Bit = 4
        Number = 5
    End Enum

    Public Enum Omf51SymbolKind
        [Function] = 0
        Variable = 1
    End Enum

    ''' <summary>
    ''' The register bank a segment or procedure is bound to; None when it is bound to none.
    ''' </summary>
    Public Enum Omf51RegisterBank
        None = -1
        Bank0 = 0
        Bank1 = 1
        Bank2 = 2
        Bank3 = 3
    End Enum

    ''' <summary>
    ''' The DEF TYP byte of a debug items record.
    ''' </summary>
    Public Enum Omf51DebugTyp As Byte
        Locals = 0
        BL51OmfDefinitions = 1
        Segments = 2
        Omf51LineNumbers = 3
    End Enum

    ''' <summary>
    ''' The REF TYP byte of a fixup: which part of the target address is written at the reference
    ''' location. A call's Full16 (Absolute) target is the Word form. The forms the OMF-51 record
    ''' does not have (none, Offset, LowLow, LowHigh, HighHigh, FullAddressAndSpace) have values of
    ''' their own above 7.
    ''' </summary>
    Public Enum Omf51ReferenceType As Byte
        Low = 0
        [Byte] = 1
        Relative = 2
        High = 3
        Word = 4
        Full16 = 4
        Absolute = 4
        InBlock = 5
        Bit = 6
        Conv = 7
        none = 8
        Offset = 9
        LowLow = 10
        LowHigh = 11
        HighHigh = 12
        FullAddressAndSpace = 13
    End Enum

    ''' <summary>
    ''' The ID BLK byte of a fixup operand: a segment of the module (by its id), the base of the
    ''' segment holding the reference, or an external symbol (by its EXT ID).
    ''' </summary>
    Public Enum Omf51BlockID As Byte
        Segment = 0
        ASegment = 0
        NamedSegmentBase = 0
        Data = 0
        none = 1
        CurrentSegmentBase = 1
        External = 2
        ExternSymbol = 2
        Code = 2
    End Enum

    ''' <summary>
    ''' Type index of a debug symbol (the basic types of the debug type table).
    ''' </summary>
    Public Enum DebugType As Byte
        None = 0
        Bit = 1
        Int8 = 2
        Uint8 = 3
        Int16 = 4
        Uint16 = 5
    End Enum

End Namespace
