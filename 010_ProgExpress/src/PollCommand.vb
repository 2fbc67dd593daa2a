Option Compare Text

Public Class PollCommand
    Inherits RemoteCommandWithParameter

    ''' <summary>
    ''' The argument only switches the existing poll timer on or off and leaves its interval
    ''' unchanged.
    ''' </summary>
    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        ' Because of lowercasing and Option Compare Text, "ON" and "True" also match, but the text
        ' is not trimmed, so " on" turns polling off.
        Select Case Me.Argument.ToLower
            ' Anything else, including empty text or "off", turns polling off.
            Case "on", "1", "true"
                context.RemoteControl.PollTimer.Enabled = True
            Case Else
                context.RemoteControl.PollTimer.Enabled = False
        End Select
    End Sub

#Region "Constructors"

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub

#End Region
End Class
