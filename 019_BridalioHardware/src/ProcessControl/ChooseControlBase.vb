''' <summary>
''' The frame of the choose controls of a ProcessControl (programmer, chip, file, options, serial
''' numbers): a header, the content, a highlight while the mouse is over it, and the locks of
''' operator mode and of programmer specific production settings.
''' </summary>
Public Class ChooseControlBase
    Inherits UserControl

    Private ReadOnly mHeader As New Label With {.Dock = DockStyle.Top, .Height = 16, .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)}
    Protected ReadOnly Content As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoSize = False}
    Private mOperatorLocked As Boolean
    Private mProgrammerSpecificLocked As Boolean

    Public Sub New()
        Height = 52
        Width = 360
        Controls.Add(Content)
        Controls.Add(mHeader)
    End Sub

    Public Property HeaderCaption As String
        Get
            Return mHeader.Text
        End Get
        Set(value As String)
            mHeader.Text = value
        End Set
    End Property

    ''' <summary>Highlights the control (as when the mouse enters it).</summary>
    Public Sub HoverEnterInit()
        BackColor = Color.FromArgb(255, 206, 237, 250)
    End Sub

    ''' <summary>Takes the highlight away again.</summary>
    Public Sub HoverLeaveStart()
        BackColor = Color.Transparent
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        HoverEnterInit()
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        If Not ClientRectangle.Contains(PointToClient(Cursor.Position)) Then HoverLeaveStart()
    End Sub

    ''' <summary>
    ''' In production mode with programmer specific settings, each programmer has its own choice and
    ''' this control is locked.
    ''' </summary>
    Public Sub ProgrammerSpecificLock(locked As Boolean)
        mProgrammerSpecificLocked = locked
        UpdateLock()
    End Sub

    ''' <summary>Operator mode: the choice cannot be changed.</summary>
    Public Sub OperatorLock(locked As Boolean)
        mOperatorLocked = locked
        UpdateLock()
    End Sub

    Public ReadOnly Property IsLocked As Boolean
        Get
            Return mOperatorLocked OrElse mProgrammerSpecificLocked
        End Get
    End Property

    Protected Overridable Sub UpdateLock()
        Content.Enabled = Not IsLocked
    End Sub

End Class
