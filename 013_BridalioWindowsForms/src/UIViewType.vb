''' <summary>
''' Numbered implicitly from None = 0, so inserting a member renumbers those after it.
''' </summary>
Public Enum UIViewType
    None
    Bit
    Bars
    ByteEdit
    DecimalEdit
    TextByte
    TextWord
    Procent
    Delta
End Enum
