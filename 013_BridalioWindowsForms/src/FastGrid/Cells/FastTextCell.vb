Namespace Cells

    ''' <summary>
    ''' A cell holding free text, edited in place with a text box.
    ''' </summary>
    Public Class FastTextCell
        Inherits AbstractCell

        Private m_text As String = String.Empty

        Public Sub New()
        End Sub

        Public Sub New(ByVal text As String)
            m_text = If(text, String.Empty)
        End Sub

        Public Overrides Property Text() As String
            Get
                Return m_text
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then value = String.Empty
                If m_text <> value Then
                    m_text = value
                    OnTextChanged(EventArgs.Empty)
                End If
            End Set
        End Property

        Public Overrides Function CreateEditor() As ICellEditor
            If Me.Readonly Then Return Nothing
            Return New FastTextCellEditor(Me)
        End Function

        Public Overrides Function Clone() As Object
            Dim c As New FastTextCell(m_text)
            CopyTo(c)
            Return c
        End Function
    End Class

End Namespace
