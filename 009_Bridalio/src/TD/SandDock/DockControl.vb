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
        ' A close from the dock panel comes through OnFormClosing, where the Closing events run
        ' and CloseAction decides whether the window is only hidden, to be shown again by Open.
        mDockHandler.HideOnClose = False
        ' The layout names a window by its Guid (a new one for each window the designer gives
        ' none), or by its Name while the Guid is empty.
        mDockHandler.GetPersistStringCallback = AddressOf GetPersistString
        ' A right click on the window's tab asks the manager for its context menu.
        mTabMenu = New ContextMenuStrip()
        AddHandler mTabMenu.Opening, AddressOf TabMenu_Opening
        mDockHandler.TabPageContextMenuStrip = mTabMenu
    End Sub

    Private mTabMenu As ContextMenuStrip
    Private mCloseAction As DockControlCloseAction = DockControlCloseAction.HideOnly
    ''' <summary>Set while Close closes the form, so OnFormClosing does not ask again.</summary>
    Private mClosingFromCode As Boolean

    ''' <summary>What closing the window does: hide it (it can be opened again) or dispose it.</summary>
    Public Property CloseAction As DockControlCloseAction
        Get
            Return mCloseAction
        End Get
        Set(value As DockControlCloseAction)
            mCloseAction = value
        End Set
    End Property

    ''' <summary>The key of this window in a layout.</summary>
    Friend Function GetPersistString() As String
        If Guid <> Guid.Empty Then Return Guid.ToString()
        Return Name
    End Function

    Private Sub TabMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ' The manager's handlers show their own menu; this empty one never opens.
        e.Cancel = True
        If mManager IsNot Nothing Then
            mManager.OnShowControlContextMenu(New ShowControlContextMenuEventArgs(Me, Cursor.Position, ContextMenuContext.RightClick))
        End If
    End Sub

    ''' <summary>Raises Closing, then the manager's DockControlClosing; True when a handler cancels.</summary>
    Friend Function RaiseClosing() As Boolean
        Dim args As New DockControlClosingEventArgs(Me)
        RaiseEvent Closing(Me, args)
        If Not args.Cancel AndAlso mManager IsNot Nothing Then mManager.OnDockControlClosing(args)
        Return args.Cancel
    End Function

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        If e.Cancel OrElse mClosingFromCode OrElse Not mHasBeenShown Then Return
        ' Only a close by the user from the dock panel is handled here; an application exit
        ' must not be held up by a window that hides.
        If e.CloseReason <> CloseReason.UserClosing Then Return
        If RaiseClosing() Then
            e.Cancel = True
        ElseIf mCloseAction = DockControlCloseAction.HideOnly Then
            e.Cancel = True
            mDockHandler.Hide()
            If mManager IsNot Nothing Then mManager.OnDockControlRemoved(Me)
        End If
    End Sub

    ''' <summary>
    ''' The dock panel shows only the active tab of a pane, so a document that shows has become the
    ''' active one; the manager reports it (under Mono the dock panel itself does not).
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Visible AndAlso mManager IsNot Nothing AndAlso TypeOf Me Is TabbedDocument Then mManager.OnActiveTabbedDocumentChanged()
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        If mManager IsNot Nothing AndAlso mHasBeenShown Then mManager.OnDockControlRemoved(Me)
        mHasBeenShown = False
    End Sub

    ''' <summary>The windows that share this window's group of tabs, this one included.</summary>
    Public ReadOnly Property LayoutSystem As ControlLayoutSystem
        Get
            Dim group As New List(Of DockControl)
            If _container IsNot Nothing Then
                If _container.TabControl IsNot Nothing Then
                    For Each tp As Windows.Forms.TabPage In _container.TabControl.TabPages
                        Dim dc As DockControl = TryCast(tp.Tag, DockControl)
                        If dc IsNot Nothing Then group.Add(dc)
                    Next
                End If
            ElseIf mDockHandler.Pane IsNot Nothing Then
                For Each content As IDockContent In mDockHandler.Pane.Contents
                    Dim dc As DockControl = TryCast(content, DockControl)
                    If dc IsNot Nothing AndAlso Not dc.DockHandler.IsHidden Then group.Add(dc)
                Next
            ElseIf mManager IsNot Nothing AndAlso mManager.TabControl IsNot Nothing Then
                For Each tp As Windows.Forms.TabPage In mManager.TabControl.TabPages
                    Dim dc As DockControl = TryCast(tp.Tag, DockControl)
                    If dc IsNot Nothing Then group.Add(dc)
                Next
            End If
            If group.Count = 0 Then group.Add(Me)
            Return New ControlLayoutSystem(Drawing.SizeF.Empty, group.ToArray(), Me)
        End Get
    End Property

    Protected mManager As SandDockManager
    Private _allowClose As Boolean = True
    Friend _container As DockContainer
    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        ' A tab page is matched by its Tag referencing this form; the container's tab control
        ' takes precedence over the manager's.
        If _container IsNot Nothing AndAlso _container.TabControl IsNot Nothing Then
            For Each tp As Windows.Forms.TabPage In _container.TabControl.TabPages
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

    ReadOnly Property DockPanel As DockPanel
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
                For Each tp As Windows.Forms.TabPage In _container.TabControl.TabPages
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
        If mManager IsNot Nothing Then mManager.OnDockControlActivated(Me)
    End Sub

    Private Sub OnDeactivate(e As EventArgs) Implements IDockContent.OnDeactivate

    End Sub

    Public Overridable Sub ApplyTheme() Implements IContextMenuStripHost.ApplyTheme

    End Sub

    Public Property Guid As Guid = System.Guid.NewGuid()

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
            If value IsNot Nothing Then value.RegisterDockControl(Me)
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
        ' A Closing handler may keep the window open.
        If RaiseClosing() Then Return
        ' Tries the container's tab first, then the manager's tab page, and uses the DockPanel
        ' handler only when neither tab control exists.
        If _container IsNot Nothing Then
            _container.HideDockControlTab(Me)
            If mManager IsNot Nothing Then mManager.OnDockControlRemoved(Me)
        ElseIf mManager IsNot Nothing AndAlso mManager.TabControl IsNot Nothing Then
            For Each tp As TabPage In mManager.TabControl.TabPages
                If tp.Tag Is Me Then
                    mManager.TabControl.TabPages.Remove(tp)
                    ' The page is gone, so the next Open builds a new one.
                    mHasBeenShown = False
                    mManager.OnDockControlRemoved(Me)
                    If mCloseAction = DockControlCloseAction.Dispose Then tp.Dispose()
                    Exit For
                End If
            Next
        ElseIf mHasBeenShown Then
            ' With HideOnly the instance survives for reopening; otherwise the handler closes
            ' it.
            If mCloseAction = DockControlCloseAction.HideOnly Then
                mDockHandler.Hide()
                If mManager IsNot Nothing Then mManager.OnDockControlRemoved(Me)
            Else
                mClosingFromCode = True
                Try
                    mDockHandler.Close()
                Finally
                    mClosingFromCode = False
                End Try
            End If
        End If
    End Sub

    Public Event Closing As EventHandler(Of DockControlClosingEventArgs)

    ''' <summary>Notes that a layout put the window on screen.</summary>
    Friend Sub MarkShown()
        mHasBeenShown = True
    End Sub

End Class
End Namespace
