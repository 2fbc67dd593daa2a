Imports Bridalio.Localizer
Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' A tool window of the main window's dock panel: it opens, closes and collapses (slides into the
''' dock edge) the dock content it wraps, and gives it its title (Text, or the string StringID
''' names).
''' </summary>
Public Class BxControlWindow
    Implements ILanguageObserver

    Private ReadOnly myContent As DockContent
    Private myStringID As Integer = -1
    Private myCollapsed As Boolean

    Public Sub New(content As DockContent)
        If content Is Nothing Then Throw New ArgumentNullException("content")
        myContent = content
        StringProvider.AddLanguageObserver(Me)
    End Sub

    ''' <summary>The dock content shown in the window.</summary>
    Public ReadOnly Property HostedControl As DockContent
        Get
            Return myContent
        End Get
    End Property

    Public Property Text As String
        Get
            Return myContent.TabText
        End Get
        Set(value As String)
            myContent.Text = value
            myContent.TabText = value
        End Set
    End Property

    ''' <summary>ID of the title in the string table; 0 or less keeps the title as it is set.</summary>
    Public Property StringID As Integer
        Get
            Return myStringID
        End Get
        Set(value As Integer)
            myStringID = value
            LanguageChanged(Me)
        End Set
    End Property

    Public ReadOnly Property Width As Integer
        Get
            Return myContent.Width
        End Get
    End Property

    ''' <summary>True while the window is shown on its dock panel.</summary>
    Public ReadOnly Property IsOpen As Boolean
        Get
            Return myContent.DockPanel IsNot Nothing AndAlso Not myContent.IsHidden
        End Get
    End Property

    Public Sub Open()
        If myContent.DockPanel IsNot Nothing Then
            myContent.Show(myContent.DockPanel)
            ApplyCollapsed()
        End If
    End Sub

    Public Sub Close()
        myContent.Hide()
    End Sub

    ''' <summary>
    ''' True: the window slides into the edge of the dock panel and comes out while the mouse is
    ''' over its tab. A window shown as a document or floating has no edge and stays as it is.
    ''' </summary>
    Public Property Collapsed As Boolean
        Get
            Return myCollapsed
        End Get
        Set(value As Boolean)
            myCollapsed = value
            ApplyCollapsed()
        End Set
    End Property

    Private Sub ApplyCollapsed()
        If Not IsOpen Then Return
        Dim state = myContent.DockState
        Dim isAutoHide = DockHelper.IsDockStateAutoHide(state)
        Dim canAutoHide = isAutoHide OrElse state = DockState.DockLeft OrElse state = DockState.DockRight OrElse state = DockState.DockTop OrElse state = DockState.DockBottom
        If canAutoHide AndAlso isAutoHide <> myCollapsed Then
            myContent.DockState = DockHelper.ToggleAutoHideState(state)
        End If
    End Sub

    Public Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        If myStringID > 0 AndAlso Not myContent.IsDisposed Then Text = StringProvider.GetStringByID(myStringID, False)
    End Sub
End Class
