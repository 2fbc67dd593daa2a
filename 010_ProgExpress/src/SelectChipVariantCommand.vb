Public Class SelectChipVariantCommand
    Inherits RemoteCommandWithParameter

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        ' Non-numeric text throws here, before any chip variant is changed.
        Dim variantIndex As Integer = Integer.Parse(Me.Argument)
        context.SetDestinationChipVariantCurrentModeByVal(variantIndex, "", False)
    End Sub

#Region "Constructors"

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub

#End Region
End Class
