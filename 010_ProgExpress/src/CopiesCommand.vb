Public Class CopiesCommand
    Inherits RemoteCommandWithParameter

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        ' Integer.Parse throws on empty or non-numeric text; no range check happens here.
        context.SetCopies(Integer.Parse(Me.Argument))
    End Sub

#Region "Constructors"

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub

#End Region
End Class
