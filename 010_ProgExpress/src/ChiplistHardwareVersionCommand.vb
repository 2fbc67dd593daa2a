Option Compare Text

Public Class ChipListHardwareVersionCommand
    Inherits RemoteCommandWithParameter

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        Dim parse As Integer

        Select Case Me.Argument.ToUpper
            Case "1", "I"
                parse = 1 << 16
            Case "2", "II"
                parse = 2 << 16
            Case Else
                ' Puts the version in the upper 16 bits, e.g. "3" becomes 3 * 65536 = 196608.
                parse = CInt(Bridalio.Shared.Number.BxValPlus(Me.Argument)) * (1 << 16)
        End Select

        ' The stored value keeps the version in the upper 16 bits, so "II" or "2" gives 2 * 65536
        ' = 131072.
        context.RemoteControl.ChiplistHardwareVersion = parse
    End Sub

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub
End Class
