Namespace dfa
    Public Interface IDFA

        Sub Reset()

        ''' <summary>
        ''' Takes one character per call and returns a State, the type CurrentState reports.
        ''' </summary>
        Function GotoNext(ByVal ch As Char) As State

        ReadOnly Property CurrentState() As State

    End Interface

End Namespace
