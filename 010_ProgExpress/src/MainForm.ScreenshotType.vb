Imports Bridalio.Windows.Forms

Partial Public Class MainForm
    Inherits BxCustomForm

    ''' <summary>
    ''' Shows a modal dialog each time it is called, so every obsolete parameter found blocks
    ''' loading once.
    ''' </summary>
    Private Sub ShowMessageForObsoleteParameter(parameter As String)
        BxMsgBox.ShowDialog($"Obsolete parameter {parameter} found in project file. Parameter ignored, please validate the chip options!")
    End Sub

    Public Enum BxScreenshotType As Integer
        SmallProgMode = 0
        SmallHexEditorMode = 1
        BigProgMode = 2
        BigHexEditorMode = 3
    End Enum

End Class
