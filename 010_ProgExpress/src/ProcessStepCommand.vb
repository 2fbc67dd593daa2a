Imports System.Text.RegularExpressions

Public Class ProcessStepCommand
    Inherits RemoteCommandWithParameter

    Private _index As Integer
    Private _state As Boolean

    Private Function InitIndexAndState() As Boolean

        ' Expects an index, then on or off, separated by underscores or spaces, e.g. "3_on" or "2
        ' off".
        Dim tmp As Match = Regex.Match(Me.Argument, "^(?<index>\d+)(_|\s)+(?<state>on|off)$", RegexOptions.IgnoreCase)

        ' Malformed arguments are dropped without any message.
        If Not tmp.Success Then
            Return False
        End If

        _index = Integer.Parse(tmp.Groups("index").Value)
        _state = tmp.Groups("state").Value.Equals("on", StringComparison.OrdinalIgnoreCase)
        Return True
    End Function

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        If Not InitIndexAndState() Then
            Return
        End If

        ' The index refers to the job list of the current mode.
        context.SetJobState(context.ProgExpressMode, _index, _state)
    End Sub

#Region "Constructors"

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub

#End Region
End Class
