<Flags()> _
Public Enum BxOmf51MemorySpace
    Unknown = 0

    ' data segment
    bdata = &H1

    code = &H2


    data = &H4

    idata = &H8

    pdata = &H10

    xdata = &H20


    sfr = &H40
    sbit = &H80
    bit = &H100

    Constant = &H200

    ''' <summary>
    ''' DirectMemoryMask is &amp;H4 Or &amp;H40 = &amp;H44; test membership with And, since the
    ''' values are Flags bits.
    ''' </summary>
    DirectMemoryMask = data Or sfr

End Enum
