Namespace SetupHelper
''' <summary>
''' Eine Kontrolle, die einen Fortschrittsschritt beim Einrichten anzeigt
''' </summary>
Public Class ProgressStep
    ''' <summary>
    ''' Status des Schrittes
    ''' </summary>
    Private myState As ProgressState = ProgressState.WaitingForStart
    ''' <summary>
    ''' Text der Kontrolle
    ''' </summary>
    Private myProgressText As String = ""
    ''' <summary>
    ''' Liefert oder setzt, den Status des schrittes
    ''' </summary>
    Public Property State() As ProgressState
        Get
            Return myState
        End Get
        Set(ByVal value As ProgressState)
            ' Unchanged states return early so the timer is not restarted. Each branch sets both
            ' the spinner and the icon, so the display never depends on the previous state.
            If value = myState Then Return
            myState = value
            Select Case myState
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
                    ' Success and failure share one picture box and differ only in the image put
                    ' into it here.
                    PictureBox1.Image = My.Resources.check_32x32_32
                    PictureBox1.Visible = True
                Case ProgressState.Failed
                    WaitingSymbol1.Animate = False
                    WaitingSymbol1.Visible = False
                    PictureBox1.Image = My.Resources.delete_32x32_32
                    PictureBox1.Visible = True
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Liefert oder setzt den Text des Schrittes
    ''' </summary>
    Public Property ProgressText() As String
        Get
            ' The text lives only in Label1, so "New Progress Step" from the designer shows until
            ' a value is set.
            Return Label1.Text
        End Get
        Set(ByVal value As String)
            If Label1.Text = value Then Return
            Label1.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Legt fest oder liefert, ob der zusatztext sichtbar ist
    ''' </summary>
    Public Property SubTextVisible() As Boolean
        Get
            Return Me.Label2.Visible
        End Get
        Set(ByVal value As Boolean)
            ' The subtext starts hidden, so setting SubText alone shows nothing until this is
            ' True.
            Me.Label2.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' Liefert oder setzt den zusatztext der Kontrolle
    ''' </summary>
    Public Property SubText() As String
        Get
            Return Label2.Text
        End Get
        Set(ByVal value As String)
            If Me.Label2.Text = value Then Return
            Me.Label2.Text = value
        End Set
    End Property
End Class
End Namespace
