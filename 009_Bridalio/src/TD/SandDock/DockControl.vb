Imports WeifenLuo.WinFormsUI.Docking

Namespace TD.SandDock
''' <summary>
''' A Form that is either DockPanel content through IDockContent, or a borderless child inside a
''' TabPage when the manager has no DockPanel.
''' </summary>
Public Class DockControl
    Inherits System.Windows.Forms.Form
    Implements IDockContent

    Public Sub New()
        mDockHandler = New DockContentHandler(Me)
        mDockHandler.CloseButton = True
        ' Closing a docked window hides it, so the same instance can be shown again by Open.
        mDockHandler.HideOnClose = True
    End Sub

    Protected mManager As SandDockManager
    Private _allowClose As Boolean = True
    Friend _container As DockContainer
    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        ' A tab page is matched by its Tag referencing this form; the container's tab control
        ' takes precedence over the manager's.
        If _container IsNot Nothing AndAlso _container.TabControl IsNot Nothing Then
            For Each tp As TabPage In _container.TabControl.TabPages
                If tp.Tag Is Me Then
                    tp.Text = Me.Text
                    Exit For
                End If
            Next
        ElseIf mManager IsNot Nothing AndAlso mManager.TabControl IsNot Nothing Then
            For Each tp As TabPage In mManager.TabControl.TabPages
                If tp.Tag Is Me Then
                    tp.Text = Me.Text
                    Exit For
                End If
            Next
        End If
    End Sub

    Protected mDockHandler As DockContentHandler
    Protected mDockState As DockState = DockState.Unknown
    Protected mHasBeenShown As Boolean = False

    ReadOnly Property [DockHandler] As DockContentHandler Implements IDockContent.DockHandler
        Get
            Return mDockHandler
        End Get
    End Property

    Property CloseButton As Boolean
        Get
            Return mDockHandler.CloseButton
        End Get
        Set(value As Boolean)
            mDockHandler.CloseButton = value
            ' The close button's enabled state and visibility are kept the same.
            mDockHandler.CloseButtonVisible = value
        End Set
    End Property

    Property CloseButtonVisible As Boolean
        Get
            Return mDockHandler.CloseButtonVisible
        End Get
        Set(value As Boolean)
            mDockHandler.CloseButtonVisible = value
        End Set
    End Property

    Property HideOnClose As Boolean
        Get
            Return mDockHandler.HideOnClose
        End Get
        Set(value As Boolean)
            mDockHandler.HideOnClose = value
        End Set
    End Property

    Property DockAreas As DockAreas
        Get
            Return mDockHandler.DockAreas
        End Get
        Set(value As DockAreas)
            mDockHandler.DockAreas = value
        End Set
    End Property

    ReadOnly Property DockPanel As DockPanel Implements IDockContent.DockPanel
        Get
            Return mDockHandler.DockPanel
        End Get
    End Property

    ReadOnly Property DockState As DockState
        Get
            Return mDockHandler.DockState
        End Get
    End Property

    Sub Show(dockPanel As DockPanel, dockState As DockState)
        mDockHandler.Show(dockPanel, dockState)
    End Sub

    Public Sub Activate()
        ' If a container is set but has no tab control, nothing is activated, and the DockPanel
        ' path is not tried.
        If _container IsNot Nothing Then
            If _container.TabControl IsNot Nothing Then
                For Each tp As TabPage In _container.TabControl.TabPages
                    If tp.Tag Is Me Then
                        _container.TabControl.SelectedTab = tp
                        Exit For
                    End If
                Next
            End If
        ElseIf mManager IsNot Nothing AndAlso mManager.TabControl IsNot Nothing Then
            For Each tp As TabPage In mManager.TabControl.TabPages
                If tp.Tag Is Me Then
                    mManager.TabControl.SelectedTab = tp
                    Exit For
                End If
            Next
        Else
            mDockHandler.Activate()
        End If
    End Sub

    Private Sub OnActivated(e As EventArgs) Implements IDockContent.OnActivated

    End Sub

    Private Sub OnDeactivate(e As EventArgs) Implements IDockContent.OnDeactivate

    End Sub

    Public Overridable Sub ApplyTheme()

    End Sub

    Public Property Guid As Guid

    Public Property ShowOptions As Boolean

    Public Property TabImage As Image

    Public Property AllowClose As Boolean
        Get
            Return _allowClose
        End Get
        Set(value As Boolean)
            _allowClose = value
            ' Only the close button follows this flag.
            mDockHandler.CloseButton = value
            mDockHandler.CloseButtonVisible = value
        End Set
    End Property

    Public Property FloatingSize As Size

    Public Property Manager As SandDockManager
        Set(value As SandDockManager)
            mManager = value
        End Set
        Get
            Return mManager
        End Get
    End Property

    Public Property TabText As String
        Set(value As String)
            Me.Text = value
        End Set
        Get
            Return Me.Text
        End Get
    End Property

    Public Property ToolTipText As String

    Public Overridable Sub Open()
        Open(True)
    End Sub

    Public Overridable Sub Open(activate As Boolean)
        ' Without a manager the form is neither shown nor activated.
        If mManager Is Nothing Then
            Return
        End If

        If mManager.DockPanel IsNot Nothing Then
            ' A form hidden by HideOnClose is shown again, because Visible is False even though it
            ' was shown before.
            If Not mHasBeenShown OrElse Not Me.Visible Then
                mDockHandler.Show(mManager.DockPanel, DockState.Document)
                mHasBeenShown = True
            End If
            If activate Then
                mDockHandler.Activate()
            End If
        Else
            mManager.EnsureTabControl()
            mManager.RegisterTabDocument(Me)

            ' mHasBeenShown prevents a second TabPage for the same form on repeated Open calls.
            If Not mHasBeenShown Then
                Dim tp As New TabPage(Me.Text)
                tp.Padding = New Padding(0)
                tp.Margin = New Padding(0)
                tp.UseVisualStyleBackColor = False
                tp.Tag = Me

                ' Prepare this form as an embedded control
                Me.TopLevel = False
                Me.FormBorderStyle = FormBorderStyle.None
                Me.Dock = DockStyle.Fill
                Me.Visible = True
                ' Add this form to the tab page
                tp.Controls.Add(Me)
                ' Add the tab page to the tab control
                mManager.TabControl.TabPages.Add(tp)
                ' Ensure bounds are proper
                Me.Bounds = tp.DisplayRectangle
                ' Keeps the form filling the page's display area whenever the tab page is resized.
                AddHandler tp.ClientSizeChanged, Sub(sender, e) Bounds = tp.DisplayRectangle
                mHasBeenShown = True
            End If

            If activate Then
                Me.Activate()
            End If
        End If

    End Sub

    Public Overridable Sub Close()
        ' Tries the container's tab first, then the manager's tab page, and uses the DockPanel
        ' handler only when neither tab control exists.
        If _container IsNot Nothing Then
            _container.HideDockControlTab(Me)
        ElseIf mManager IsNot Nothing AndAlso mManager.TabControl IsNot Nothing Then
            For Each tp As TabPage In mManager.TabControl.TabPages
                If tp.Tag Is Me Then
                    mManager.TabControl.TabPages.Remove(tp)
                    Exit For
                End If
            Next
        ElseIf mHasBeenShown Then
            ' With HideOnClose the instance survives for reopening; otherwise the handler closes
            ' it.
            If mDockHandler.HideOnClose Then
                mDockHandler.Hide()
            Else
                mDockHandler.Close()
            End If
        End If
    End Sub

    Public Event Closing As EventHandler(Of DockControlClosingEventArgs)

End Class
End Namespace
