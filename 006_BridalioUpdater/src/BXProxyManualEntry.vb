''' <summary>
''' Exposes a proxy host and port as properties that read and write two controls directly, so the
''' values live only in those controls.
''' </summary>
Public Class BXProxyManualEntry

    Public Property Hostname As String
        Get
            Return ProxyURL.Text
        End Get
        Set(value As String)
            ProxyURL.Text = value
        End Set
    End Property
    Public Property PortNumber As Integer
        Get
            ' Decimal.ToInt32 drops any fraction toward zero, so 8080.7 reads as 8080.
            Return Decimal.ToInt32(PortNumberBox.Value)
        End Get
        Set(value As Integer)
            ' Values outside 0–65535 make NumericUpDown throw ArgumentOutOfRangeException.
            PortNumberBox.Value = value
        End Set
    End Property

End Class
