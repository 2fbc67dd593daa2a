Namespace Bridalio.[Shared].BxTypes
''' <summary>
''' Point with Long coordinates, for values outside the Integer range of Point.
''' </summary>
Public Structure BxLongPoint
    Public Property X As Long
    Public Property Y As Long

    Public Sub New(ByVal x As Long, ByVal y As Long)
        Me.X = x
        Me.Y = y
    End Sub
End Structure
End Namespace
