' Minimal form of the internal test environment settings dialog.

''' <summary>The settings of the internal test environment (test and debug features).</summary>
Public Class TestSettings
    Inherits Form

    Public Sub New()
        Text = "Test environment settings"
        ClientSize = New Size(320, 120)
        Dim close As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
        Controls.Add(close)
        AcceptButton = close
    End Sub

End Class
