Namespace Bridalio.Shared.BxDrawing
''' <summary>
''' Each member is a distinct bit, so borders combine with Or; Right Or Top is 5.
''' </summary>
<Flags()>
Public Enum BxBorders
    Right = 1
    Left = 2
    Top = 4
    Buttom = 8
End Enum
End Namespace
