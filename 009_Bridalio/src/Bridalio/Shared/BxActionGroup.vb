Namespace Bridalio.[Shared]

    ''' <summary>
    ''' An action made of other actions; Execute runs them in the order they were added.
    ''' </summary>
    Public Class BxActionGroup
        Inherits BxAction

        Private ReadOnly m_Actions As New List(Of IBxAction)

        Public Sub New()
        End Sub

        Public Sub Add(ByVal action As IBxAction)
            If action Is Nothing Then Throw New ArgumentNullException("action")
            m_Actions.Add(action)
        End Sub

        ''' <summary>
        ''' Adds a plain method as a step.
        ''' </summary>
        Public Sub Add(ByVal action As Action)
            If action Is Nothing Then Throw New ArgumentNullException("action")
            m_Actions.Add(New DelegateAction(action))
        End Sub

        Public Overrides Sub Execute()
            For Each a As IBxAction In m_Actions
                a.Execute()
            Next
        End Sub

        Public Overrides Function Clone() As IBxAction
            Dim copy As New BxActionGroup()
            For Each a As IBxAction In m_Actions
                copy.m_Actions.Add(a.Clone())
            Next
            Return copy
        End Function

        Private Class DelegateAction
            Inherits BxAction

            Private ReadOnly m_Action As Action

            Public Sub New(ByVal action As Action)
                m_Action = action
            End Sub

            Public Overrides Sub Execute()
                m_Action.Invoke()
            End Sub

            Public Overrides Function Clone() As IBxAction
                Return New DelegateAction(m_Action)
            End Function
        End Class

    End Class

End Namespace
