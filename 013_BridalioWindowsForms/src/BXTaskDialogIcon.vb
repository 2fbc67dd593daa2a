''' <summary>
''' Specifies whether a BXTaskDialog has a predefined icon.
''' </summary>
''' <internalonly/>
<CLSCompliant(False)>
Public Enum BXTaskDialogIcon As UInteger
    ''' <summary>
    ''' Each value is a negative resource id as a 16-bit unsigned number: -2 gives 65534.
    ''' CLSCompliant is False because UInteger is not CLS-compliant.
    ''' </summary>
    None = 0 ' Last element of TaskDialogIcon on Vista, XP doesn't have "None" item.

    Warning = 65535       ' TD_WARNING_ICON      MAKEINTRESOURCEW(-1)      
    [Error] = 65534         ' TD_ERROR_ICON        MAKEINTRESOURCEW(-2)      
    Information = 65533   ' TD_INFORMATION_ICON  MAKEINTRESOURCEW(-3)      
    Shield = 65532        ' TD_SHIELD_ICON       MAKEINTRESOURCEW(-4)      

End Enum
