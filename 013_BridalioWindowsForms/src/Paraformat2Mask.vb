''' <summary>
''' Bitmask for PARAFORMAT2.dwMask
''' </summary>
<Flags()> _
Friend Enum Paraformat2Mask As UInteger
    ''' <summary>
    ''' Members combine with Or, so PFM_STARTINDENT Or PFM_ALIGNMENT gives 9.
    ''' </summary>
    None = 0
    PFM_ALIGNMENT = &H8
    PFM_BORDER = (&H800)
    PFM_LINESPACING = &H100
    PFM_NUMBERING = 32
    PFM_NUMBERINGSTART = &H8000
    PFM_NUMBERINGSTYLE = &H2000
    PFM_NUMBERINGTAB = &H4000
    PFM_OFFSET = 4
    ''' <summary>
    ''' The top bit fits only because the enum's base type is UInteger.
    ''' </summary>
    PFM_OFFSETINDENT = &H80000000UI
    PFM_RIGHTINDENT = 2
    PFM_SHADING = &H1000
    PFM_SPACEAFTER = &H80
    PFM_SPACEBEFORE = &H40
    PFM_STARTINDENT = 1
    PFM_STYLE = &H400
    PFM_TABSTOPS = &H10
    PFM_DONOTHYPHEN = &H400000
    PFM_KEEP = &H20000
    PFM_KEEPNEXT = &H40000
    PFM_NOLINENUMBER = &H100000
    PFM_NOWIDOWCONTROL = &H200000
    PFM_PAGEBREAKBEFORE = &H80000
    PFM_RTLPARA = &H10000
    PFM_SIDEBYSIDE = &H800000
    PFM_TABLE = &H40000000
End Enum
