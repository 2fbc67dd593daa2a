Namespace Bridalio.MCS51.Assembler
    ''' <summary>
    ''' How many bytes a fixup patches: the value's low byte, or the whole word high byte first.
    ''' </summary>
    Friend Enum BxFixupType
        byte_value = 1
        word_value = 2
    End Enum
End Namespace
