Namespace Bridalio.[Shared]

    ''' <summary>
    ''' Base of a command object: a subclass says what Execute does and how it is cloned.
    ''' </summary>
    Public MustInherit Class BxAction
        Implements IBxAction

        Public MustOverride Sub Execute() Implements IBxAction.Execute

        Public MustOverride Function Clone() As IBxAction Implements IBxAction.Clone

        Protected Sub New()
        End Sub

    End Class

End Namespace
