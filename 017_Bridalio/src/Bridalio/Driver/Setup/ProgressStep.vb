Namespace Bridalio.Driver.Setup
''' <summary>
''' One progress row. State decides whether the spinner, the checkmark or the failure icon is shown.
''' </summary>
Public Class ProgressStep

    Private _state As ProgressState = ProgressState.WaitingForStart

    Public Property State() As ProgressState
        Get
            Return _state
        End Get
        Set(ByVal value As ProgressState)
            ' Setting the current state again does nothing, so images are not reloaded and
            ' animation is not restarted.
            If value <> _state Then
                _state = value
                Select Case _state
                    Case ProgressState.WaitingForStart
                        WaitingSymbol1.Animate = False
                        WaitingSymbol1.Visible = False
                        PictureBox1.Visible = False
                    Case ProgressState.Started
                        WaitingSymbol1.Animate = True
                        WaitingSymbol1.Visible = True
                        PictureBox1.Visible = False
                    Case ProgressState.Finished
                        WaitingSymbol1.Animate = False
                        WaitingSymbol1.Visible = False
                        ' Finished and Failed share PictureBox1 and only swap its image.
                        PictureBox1.Image = My.Resources.checkmark_32
                        PictureBox1.Visible = True
                    Case ProgressState.Failed
                        WaitingSymbol1.Animate = False
                        WaitingSymbol1.Visible = False
                        PictureBox1.Image = My.Resources.failed_32
                        PictureBox1.Visible = True
                    Case Else
                End Select
            End If
        End Set
    End Property

    Public Property ProgressText() As String
        Get
            Return Label1.Text
        End Get
        Set(ByVal value As String)
            ' Assigning only on change avoids a redundant text update.
            If Label1.Text <> value Then
                Label1.Text = value
            End If
        End Set
    End Property

    Public Property SubTextVisible() As Boolean
        Get
            Return Label2.Visible
        End Get
        Set(ByVal value As Boolean)
            ' Label2 starts hidden, so SubText shows only after this is set True.
            Label2.Visible = value
        End Set
    End Property

    Public Property SubText() As String
        Get
            Return Label2.Text
        End Get
        Set(ByVal value As String)
            If Label2.Text <> value Then
                Label2.Text = value
            End If
        End Set
    End Property

End Class
End Namespace
