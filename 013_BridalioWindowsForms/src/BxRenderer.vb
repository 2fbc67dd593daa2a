''' <summary>
''' Vista is 0, the renderer an unset field selects.
''' </summary>
Public Enum BxRenderer
    Vista
    ProgExpress
    Flat
    Blue
End Enum
