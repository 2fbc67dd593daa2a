Namespace Bridalio.Shared.BxTypes
''' <summary>
''' Bit through Int32 take implicit values 0 to 4, while Int64 is pinned to 8 and Variable to 100,
''' so the values do not form a contiguous range.
''' </summary>
Public Enum BxWordLength As Int32
    Bit
    Int8
    Int16
    Int24
    Int32
    Int64 = 8

    Variable = 100
End Enum

''' <summary>
''' LittleEndian is 0 and therefore the default.
''' </summary>
Public Enum BxByteOrder
    LittleEndian
    BigEndian
End Enum

Public Enum BxNumberBase As Integer
    Binary
    [Decimal]
    Hexadecimal
End Enum

Public Enum BxSoftwareProduct
    ProgExpress
    ProgStudio
    ProgTuner

End Enum
End Namespace

Namespace Bridalio.Shared.CALTAVEX
''' <summary>
''' Declaration order gives Data 0 through StartLinearAddress 5, the Intel HEX record type codes.
''' </summary>
Friend Enum BxIntelHexRecordType
    Data
    EndOfFile   '//File End
    ExtendedSegmentAddress  '//Extended Segement Address
    StartSegmentAddress  '//Start Segment Address
    ExtendedLinearAddress  '//Extended Linear Address
    StartLinearAddress '//Start Linear Address

End Enum

''' <summary>
''' Linear is 0, the default.
''' </summary>
Friend Enum BxIntelHexAddressingMode
    Linear
    Segment
End Enum


End Namespace
