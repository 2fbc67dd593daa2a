''' <summary>
''' OuterResize is 0, so an unset field holds it.
''' </summary>
Public Enum FastResizeStrategy
    OuterResize = 0
    InnerResize = 1

End Enum
