Namespace Bridalio.Progstudio
''' <summary>
''' Declares no members, so the form shows only its designer layout.
''' </summary>
Public Class CycleTimeCalculator

End Class
End Namespace
