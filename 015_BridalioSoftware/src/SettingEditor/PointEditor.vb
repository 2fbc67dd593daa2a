Namespace SettingEditor
Public Class PointEditor
    Inherits SizeEditor

    ''' <summary>
    ''' Overridden so the copy is a PointEditor and keeps the X and Y position labels.
    ''' </summary>
    Public Overrides Function Clone() As ITypeEditor
        Dim c As New PointEditor
        c.BxHexDecBox1.IntValue = Me.BxHexDecBox1.IntValue
        c.BxHexDecBox2.IntValue = Me.BxHexDecBox2.IntValue
        Return c
    End Function
    Public Sub New()
        Me.Label2.Text = "X-Position"
        Me.Label3.Text = "Y-Position"
    End Sub
End Class
End Namespace
