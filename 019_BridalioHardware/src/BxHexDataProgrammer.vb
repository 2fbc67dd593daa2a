''' <summary>
''' The panel's layout, child controls and buttons live in the designer-generated partial class.
''' </summary>
Public Class BxHexDataProgrammer

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
