''' <summary>The window of the programmer hardware test bench (BxHardwareTestGui).</summary>
Public Class BxProgrammerTestGUI
    Inherits Form

    Public Sub New()
        Text = "Programmer test"
        ClientSize = New Size(900, 640)
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(New BxHardwareTestGui With {.Dock = DockStyle.Fill})
    End Sub

End Class
