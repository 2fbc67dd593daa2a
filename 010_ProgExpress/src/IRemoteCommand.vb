Public Interface IRemoteCommand
    ''' <summary>
    ''' Commands act on the form passed in rather than holding their own reference.
    ''' </summary>
    Sub Execute(ByVal context As MainForm)
    Function IsValid() As Boolean
End Interface
