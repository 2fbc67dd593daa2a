Namespace Bridalio.Progstudio
Public MustInherit Class BxAbstractProgStudioCommand

  Implements Bridalio.Shared.IBxAction

  Public ReadOnly ProgStudio As BxProgStudio

  Public MustOverride Sub Execute() Implements Bridalio.Shared.IBxAction.Execute

  ''' <summary>
  ''' Adapts an event handler signature to Execute.
  ''' </summary>
  Protected Sub OnExecute(ByVal sender As Object, ByVal e As System.EventArgs)

    Execute()

  End Sub

  Public Sub New(ByVal context As BxProgStudio)

    ' Every command needs a studio instance.
    If context Is Nothing Then

      Throw New ArgumentNullException("context")

    End If

    ProgStudio = context

  End Sub

  Public Overridable Function Clone() As Bridalio.Shared.IBxAction Implements Bridalio.Shared.IBxAction.Clone

    ' Returns the same instance, so a clone shares all state with the original.
    Return Me

  End Function

End Class
End Namespace
