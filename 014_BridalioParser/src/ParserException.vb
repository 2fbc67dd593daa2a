''' <summary>
''' A grammar table that cannot be read or that the parser cannot follow.
''' </summary>
Public Class ParserException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class
