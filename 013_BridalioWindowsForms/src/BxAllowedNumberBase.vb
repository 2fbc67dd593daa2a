''' <summary>
''' Flags for different number bases
''' </summary>
<Flags()>
Public Enum BxAllowedNumberBase
    ''' <summary>
    ''' Flags that combine with Or: Decimal Or Hexadecimal is 12. Decimal is bracketed because
    ''' it is a keyword.
    ''' </summary>
    None = 0
    Binary = 1
    Octal = 2
    [Decimal] = 4
    Hexadecimal = 8
End Enum
