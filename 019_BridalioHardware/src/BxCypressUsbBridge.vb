''' <summary>
''' Empty component with only a parameterless constructor.
''' </summary>
Public Class BxCypressUSBBridge
  Inherits System.ComponentModel.Component

  Public Sub New()
  End Sub
End Class
