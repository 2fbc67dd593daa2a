Namespace Bridalio.Progstudio
''' <summary>
''' External RAM setting: Value holds the size, and an optional offset is shown next to it.
''' </summary>
Public Class XRamNode
    Inherits BaseNodeValue

    Public Sub New()
        MyBase.new()
        Me.ImageKey = "xram"
        Me.SelectedImageKey = Me.ImageKey
        Value = &H8000
        Me.ToolTipText = "XRAM Configuration"
    End Sub
    Private mXRamOffset As Integer

    Public Property XRamOffset() As Integer
        Get
            Return mXRamOffset
        End Get
        Set(ByVal value As Integer)
            ' Clamped to 0-&HFFFF, for example -5 becomes 0 and 70000 becomes 65535. The change
            ' event then refreshes the text.
            mXRamOffset = Math.Min(&HFFFF, Math.Max(0, value))
            Me.OnValueChanged(EventArgs.Empty)
        End Set
    End Property

    Public Property XRamSize() As Integer
        Get
            Return Value
        End Get
        Set(ByVal value As Integer)
            ' The size may reach &H10000, one more than the largest offset, so it can cover the
            ' whole 64K range.
            Me.Value = Math.Min(&H10000, Math.Max(0, value))
        End Set
    End Property

    ''' <summary>
    ''' Writes through this property are ignored; the label is set only in OnValueChanged.
    ''' </summary>
    Public Shadows Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Protected Overrides Sub OnValueChanged(ByVal e As System.EventArgs)
        MyBase.OnValueChanged(e)
        If mXRamOffset = 0 Then
            MyBase.Text = String.Format("{0}kByte", Value / 1024)
        Else
            MyBase.Text = String.Format("{0}kByte (Offset: {1}kByte)", Value / 1024, mXRamOffset / 1024)
        End If
    End Sub

    ''' <summary>
    ''' Produces the same "size" or "size,offset" form that TryPostParseText accepts.
    ''' </summary>
    Public Overrides Function PreParseText() As String
        If mXRamOffset = 0 Then
            Return Value.ToString
        Else
            Return String.Format("{0},{1}", Value, mXRamOffset)
        End If
    End Function

    Public Overrides Function TryPostParseText(ByVal text As String) As Boolean
        Dim nt = text.Trim
        Dim ntv As Integer
        ' The untrimmed text is split; -1 from GetInteger is treated as a failed parse.
        Dim valuestrings = Split(text, ",")
        If valuestrings.Length = 1 Then
            ntv = GetInteger(valuestrings(0))
            ' The offset is cleared before the size is checked, so it stays 0 even when the input
            ' is rejected.
            mXRamOffset = 0
            If ntv <> -1 AndAlso ntv >= 0 AndAlso ntv <= &H10000 Then
                Value = ntv
                Return True
            End If
        ElseIf valuestrings.Length = 2 Then
            ntv = GetInteger(valuestrings(1))
            If ntv <> -1 AndAlso ntv >= 0 AndAlso ntv <= &H10000 Then
                ' The offset is applied before the size is checked, so it stays changed even if
                ' the size is rejected. An offset of 65536 passes here but is stored as 65535.
                XRamOffset = ntv
                ntv = GetInteger(valuestrings(0))
                If ntv <> -1 AndAlso ntv >= 0 AndAlso ntv <= &H10000 Then
                    Value = ntv
                    Return True
                End If
            End If
        End If
        Return False
    End Function
End Class
End Namespace
