''' <summary>
''' Single sides are bits 1 to 8, so the named combinations are sums of them.
''' </summary>
<Flags()>
Public Enum BxBorder
    None = 0
    Upper = 1
    Left = 2
    Right = 4
    Bottom = 8

    ''' <summary>
    ''' All is 15; UpperRight is 5 and BottomLeft is 10.
    ''' </summary>
    All = Upper Or Left Or Right Or Bottom
    Horizontal = Upper Or Bottom
    Vertical = Left Or Right
    UpperRight = Upper Or Right
    UpperLeft = Upper Or Left
    BottomRight = Bottom Or Right
    BottomLeft = Bottom Or Left

End Enum
