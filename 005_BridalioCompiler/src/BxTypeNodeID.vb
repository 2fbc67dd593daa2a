''' <summary>
''' Flags: each kind and attribute is one bit, so a node ID combines them with Or and is tested with
''' And rather than =.
''' </summary>
<Flags()> _
Public Enum BxTypeNodeID
    None = 0
    Void = 1
    [Integer] = 1 << 1
    Character = 1 << 2
    [Float] = 1 << 3
    Pointer = 1 << 4
    [Enum] = 1 << 5
    [Unsigned] = 1 << 6
    Array = 1 << 7
    [Structure] = 1 << 8
    [Union] = 1 << 9
    [Function] = 1 << 10

    BaseType = 1 << 11
    Arithmetic = 1 << 12
    [Scalar] = 1 << 13
    Derived = 1 << 14

    Incomplete = 1 << 15

    ' Type Qualifiers ( absolutely ignored during compile )
    Volatile = 01 << 16
    Restrict = 01 << 17
    [Const] = 01 << 18

    ' Storage Class Specifiers
    Extern = 01 << 19
    [Static] = 01 << 20
    [Auto] = 01 << 21
    Register = 01 << 22
    Typedef = 01 << 23

    ''' <summary>
    ''' A mask clears a whole group at once, e.g. id And Not StorageClassMask keeps kind and
    ''' qualifiers.
    ''' </summary>
    TypeQualifierMask = (Volatile Or Restrict Or [Const])
    StorageClassMask = (Extern Or [Static] Or [Auto] Or Register Or Typedef)

    Aggregate = (1 << 24)

    ' anotymous struck, global adress
    Absolute = (1 << 25)

    ''' <summary>
    ''' Flags that array and function types clear from the flags their pointer base gives them;
    ''' no type is created with them.
    ''' </summary>
    WA = (1 << 26)
    GlobalRegister = (1 << 27)

    BaseTypeMask = (Void Or [Integer] Or Character Or [Float])
    ''' <summary>
    ''' UnsignedInteger is 64 Or 2 = 66.
    ''' </summary>
    UnsignedInteger = ([Unsigned] Or [Integer])
    ConstInteger = ([Const] Or [Integer])
    VoidFunction = (Void Or [Function])
End Enum
