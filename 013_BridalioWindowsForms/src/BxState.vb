''' <summary>
''' Flags for control states.
''' </summary>
<Flags()>
Public Enum BxState
    ''' <summary>
    ''' Normal is 0, so test it by equality, not with And. Hot Or Pressed is 6.
    ''' </summary>
    Normal = 0
    Focused = 1
    Hot = 2
    Pressed = 4
    Disabled = 8
    Selected = 16
    Inactive = 32
End Enum
