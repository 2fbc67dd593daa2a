''' <summary>
''' None is 0, the default for an unset value, distinct from both On and Off.
''' </summary>
Public Enum BxRichtextboxBulletStyle As Int32
    None
    [On]
    Off
End Enum
