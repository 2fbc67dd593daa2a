''' <summary>
''' Raised for linker failures; it carries only a message, with no inner exception.
''' </summary>
Public Class BxLinkerException
  Inherits Exception
  Public Sub New(ByVal message As String)
    MyBase.New(message)
  End Sub
End Class
