'===============================================================================
' DockableWindow.vb
' Compatibility class for SandDock. Provides DockableWindow, TabbedDocument,
' DockContainer, DocumentContainer, DocumentLayoutSystem, SplitLayoutSystem,
' and ControlLayoutSystem classes. Also provides the TD.SandDock.Rendering
' namespace with renderer stubs.
'===============================================================================
Imports WeifenLuo.WinFormsUI.Docking

Namespace TD.SandDock
    ''' <summary>Represents a dockable tool window. Compatibility wrapper.</summary>
    Public Class DockableWindow
        Inherits DockControl

        ''' <summary>Docking rules for this window.</summary>
        Public Property DockingRules As New DockingRules

        ''' <summary>Creates a new DockableWindow.</summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>Creates a new DockableWindow with the specified manager, control, and text.</summary>
        ''' <param name="manager">The SandDockManager.</param>
        ''' <param name="control">The control to host.</param>
        ''' <param name="text">Window title text.</param>
        Public Sub New(ByVal manager As SandDockManager, ByVal control As Windows.Forms.Control, ByVal text As String)
            MyBase.New()
            Me.Manager = manager
            Me.Text = text
            If control IsNot Nothing Then
                control.Dock = Windows.Forms.DockStyle.Fill
                Controls.Add(control)
            End If
        End Sub

        ''' <summary>
        ''' Opens the window where it was: on its container's tab, or in the dock panel where it was
        ''' last docked; a window never docked opens docked.
        ''' </summary>
        Public Overrides Sub Open(ByVal activate As Boolean)
            If _container IsNot Nothing Then
                _container.ShowDockControlTab(Me, True)
                mHasBeenShown = True
                If activate Then MyBase.Activate()
            ElseIf mManager IsNot Nothing AndAlso mManager.DockPanel IsNot Nothing Then
                If mDockHandler.DockPanel IsNot Nothing AndAlso mDockHandler.DockState <> DockState.Unknown Then
                    mDockHandler.Show()
                    mHasBeenShown = True
                Else
                    OpenDocked()
                End If
                If activate Then mDockHandler.Activate()
            Else
                MyBase.Open(activate)
            End If
        End Sub

        ''' <summary>Opens the window; the methods that bring it forward also activate it.</summary>
        Public Overloads Sub Open(ByVal method As WindowOpenMethod)
            Open(ActivatesOn(method))
        End Sub

        ''' <summary>Opens the window docked at the location, then activates it if the method asks to.</summary>
        Public Overridable Sub OpenDocked(ByVal location As ContainerDockLocation, ByVal method As WindowOpenMethod)
            OpenDocked(location)
            If ActivatesOn(method) AndAlso mDockHandler.DockPanel IsNot Nothing Then mDockHandler.Activate()
        End Sub

        Private Shared Function ActivatesOn(ByVal method As WindowOpenMethod) As Boolean
            Return method = WindowOpenMethod.OnScreenActivate OrElse method = WindowOpenMethod.OnScreenSelect OrElse method = WindowOpenMethod.Activate OrElse
                   method = WindowOpenMethod.OnlyDockContainer OrElse method = WindowOpenMethod.DockAsTabbedDocument
        End Function

        ''' <summary>Returns True if the window is currently open.</summary>
        Public Function IsOpen() As Boolean
            ' A window that has never been shown has no DockPanel yet, so it reports closed even
            ' if Visible is True. A hidden window that is still attached to a panel also reports
            ' closed.
            Return (mDockHandler.DockPanel IsNot Nothing) AndAlso Visible
        End Function

        ''' <summary>Opens the window in its docked state.</summary>
        Public Overridable Sub OpenDocked()
            ' Once a DockContainer has adopted this window, the container's tab page takes
            ' precedence over the manager's DockPanel.
            If _container IsNot Nothing Then
                _container.ShowDockControlTab(Me)
                mHasBeenShown = True
            ElseIf mManager IsNot Nothing AndAlso mManager.DockPanel IsNot Nothing Then
                ' Show runs only on first open or when the window is hidden, so a visible window
                ' stays where the user moved it instead of snapping back to the right edge.
                If (Not mHasBeenShown) OrElse (Not Visible) Then
                    mDockHandler.Show(mManager.DockPanel, DockState.DockRight)
                    mHasBeenShown = True
                End If
            End If
        End Sub

        ''' <summary>Opens the window docked to the specified location.</summary>
        Public Overridable Sub OpenDocked(ByVal location As ContainerDockLocation)
            ' With no manager or no DockPanel this does nothing. Unlike the parameterless
            ' overload, it never routes through a DockContainer.
            If mManager IsNot Nothing AndAlso mManager.DockPanel IsNot Nothing Then
                ' A window moved into the dock panel leaves its container's tab.
                If _container IsNot Nothing Then
                    _container.HideDockControlTab(Me)
                    _container = Nothing
                    mHasBeenShown = False
                End If
                Dim targetState As DockState
                Select Case location
                    Case ContainerDockLocation.Left : targetState = DockState.DockLeft
                    Case ContainerDockLocation.Right : targetState = DockState.DockRight
                    Case ContainerDockLocation.Top : targetState = DockState.DockTop
                    Case ContainerDockLocation.Bottom : targetState = DockState.DockBottom
                    ' Any location other than the four edges opens the window as a document tab.
                    Case Else : targetState = DockState.Document
                End Select
                If (Not mHasBeenShown) OrElse (Not Visible) Then
                    mDockHandler.Show(mManager.DockPanel, targetState)
                    mHasBeenShown = True
                End If
            End If
        End Sub

        ''' <summary>Docks this window next to the specified other window.</summary>
        Public Overridable Sub OpenWith(ByVal other As DockableWindow)
            ' If the other window is missing or not yet attached to a panel, this falls back to a
            ' plain Open().
            If other Is Nothing OrElse other.mDockHandler.DockPanel Is Nothing Then
                Open()
                Return
            End If
            If (Not mHasBeenShown) OrElse (Not Visible) Then
                ' If the other window's handler has its own Pane, dock in that Pane
                If other.mDockHandler.Pane IsNot Nothing Then
                    ' This places the window as a tab in the same pane as the other window, next
                    ' to the other window's content.
                    mDockHandler.Show(other.mDockHandler.Pane, other.mDockHandler.Content)
                Else
                    ' When the other window has no pane, this window takes the same dock state on
                    ' the same panel.
                    mDockHandler.Show(other.mDockHandler.DockPanel, other.mDockHandler.DockState)
                End If
                mHasBeenShown = True
            End If
            ' This runs even when this window was already showing, so the other window always ends
            ' up in front.
            other.mDockHandler.Activate()
        End Sub

        ''' <summary>Docks this window below the specified other window.</summary>
        Public Sub DockBelow(ByVal other As DockableWindow)
            ' Unlike OpenWith there is no fallback: if the other window has no pane, nothing is
            ' opened.
            If other Is Nothing OrElse other.mDockHandler.Pane Is Nothing Then Return
            If (Not mHasBeenShown) OrElse (Not Visible) Then
                ' A proportion of 0.5 splits the other window's pane in half, and this window
                ' takes the bottom half.
                mDockHandler.Show(other.mDockHandler.Pane, DockAlignment.Bottom, 0.5)
                mHasBeenShown = True
            End If
        End Sub

    End Class


    ''' <summary>Represents a tabbed document. Compatibility wrapper.</summary>
    Public Class TabbedDocument
        Inherits DockControl

        Public Sub New()
            MyBase.New()
            ' Restricting to the document area keeps the window out of the edge dock areas and
            ' prevents floating.
            mDockHandler.DockAreas = DockAreas.Document
            ' A closed document is disposed unless its CloseAction is set to HideOnly.
            CloseAction = DockControlCloseAction.Dispose
        End Sub

        ''' <summary>Opens the document.</summary>
        Public Overloads Sub Open(ByVal method As WindowOpenMethod)
            ' Only OnScreenActivate and OnScreenSelect activate the document; every other method
            ' opens it without focus.
            Dim activate As Boolean = (method = WindowOpenMethod.OnScreenActivate OrElse method = WindowOpenMethod.OnScreenSelect)
            ' The methods that bring a window forward activate it as well.
            activate = activate OrElse method = WindowOpenMethod.Activate OrElse method = WindowOpenMethod.OnlyDockContainer OrElse method = WindowOpenMethod.DockAsTabbedDocument
            MyBase.Open(activate)
        End Sub

        ''' <summary>Gets/sets the page. Compatibility alias.</summary>
        Public Property DockPage As TabbedDocument
            Get
                ' This always returns this instance, so code that chains through DockPage reaches
                ' the document itself.
                Return Me
            End Get
            Set(ByVal value As TabbedDocument)
            End Set
        End Property

    End Class


    ''' <summary>Container panel that can hold SandDock dockable content.</summary>
    Public Class DockContainer
        Inherits Windows.Forms.Panel

        Private mManager As SandDockManager
        Private _dockControls As New List(Of DockControl)
        Protected mAutoOpenTracked As Boolean = False
        Private _tabControl As Windows.Forms.TabControl

        ''' <summary>Content size for this container.</summary>
        Public Property ContentSize As Integer

        ''' <summary>Layout system for this container.</summary>
        Public Property LayoutSystem As Object

        ''' <summary>
        ''' Creates a new DockContainer.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Padding = New Windows.Forms.Padding(0)
            Margin = New Windows.Forms.Padding(0)
        End Sub

        ''' <summary>Gets the list of dock controls.</summary>
        Public Shadows ReadOnly Property Controls As List(Of DockControl)
            Get
                Return _dockControls
            End Get
        End Property

        ''' <summary>Gets the internal TabControl.</summary>
        Public ReadOnly Property TabControl As Windows.Forms.TabControl
            Get
                Return _tabControl
            End Get
        End Property

        ''' <summary>Gets or sets the SandDockManager.</summary>
        Public Property Manager As SandDockManager
            Get
                Return mManager
            End Get
            Set(ByVal value As SandDockManager)
                ' Only controls already in _dockControls when the manager is assigned are wired up
                ' here. Assigning Nothing only clears the field.
                mManager = value
                If mManager IsNot Nothing Then
                    mManager.RegisterDockContainer(Me)
                    If mAutoOpenTracked Then
                        ' In auto-open mode the container itself takes no space in the form
                        ' layout; its controls are opened through the manager instead.
                        Visible = False
                        Dock = Windows.Forms.DockStyle.None
                        ' Auto-open all registered controls
                        For Each dc As DockControl In _dockControls
                            dc.Manager = mManager
                            dc.Open(False)
                        Next
                    Else
                        CreateTabControl()
                        For Each dc As DockControl In _dockControls
                            dc.Manager = mManager
                            ' Setting _container routes later OpenDocked calls to this container's
                            ' tab rather than to the DockPanel.
                            dc._container = Me
                            AddDockControlTab(dc)
                        Next
                    End If
                End If
            End Set
        End Property

        Private Sub CreateTabControl()
            ' The TabControl is created lazily and only once, so every caller can invoke this
            ' unconditionally.
            If _tabControl Is Nothing Then
                _tabControl = New Windows.Forms.TabControl()
                _tabControl.Dock = Windows.Forms.DockStyle.Fill
                _tabControl.Padding = New Drawing.Point(0, 0)
                _tabControl.Margin = New Windows.Forms.Padding(0)
                AddHandler _tabControl.SelectedIndexChanged, AddressOf TabControl_SelectedIndexChanged
                AddHandler _tabControl.MouseUp, AddressOf TabControl_MouseUp
                MyBase.Controls.Add(_tabControl)
            End If
        End Sub

        Private Sub TabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
            If mManager Is Nothing OrElse _tabControl.SelectedTab Is Nothing Then Return
            Dim dc As DockControl = TryCast(_tabControl.SelectedTab.Tag, DockControl)
            If dc IsNot Nothing Then mManager.OnDockControlActivated(dc)
        End Sub

        ''' <summary>A right click on a tab asks the manager for the window's context menu.</summary>
        Private Sub TabControl_MouseUp(ByVal sender As Object, ByVal e As Windows.Forms.MouseEventArgs)
            If mManager Is Nothing OrElse e.Button <> Windows.Forms.MouseButtons.Right Then Return
            For i As Integer = 0 To _tabControl.TabCount - 1
                If _tabControl.GetTabRect(i).Contains(e.Location) Then
                    Dim dc As DockControl = TryCast(_tabControl.TabPages(i).Tag, DockControl)
                    If dc IsNot Nothing Then mManager.OnShowControlContextMenu(New ShowControlContextMenuEventArgs(dc, _tabControl.PointToScreen(e.Location), ContextMenuContext.RightClick))
                    Exit For
                End If
            Next
        End Sub

        Friend Sub AddDockControlTab(ByVal dc As DockControl)
            CreateTabControl()
            Dim tp As New Windows.Forms.TabPage(dc.TabText)
            tp.Padding = New Windows.Forms.Padding(0)
            tp.Margin = New Windows.Forms.Padding(0)
            tp.UseVisualStyleBackColor = False
            ' The Tag is the only link from a page back to its DockControl; lookups compare it by
            ' reference.
            tp.Tag = dc
            ' A form must stop being top-level before it can be added as a child control,
            ' otherwise WinForms throws.
            dc.TopLevel = False
            dc.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            dc.Dock = Windows.Forms.DockStyle.Fill
            dc.Visible = True
            tp.Controls.Add(dc)
            _tabControl.TabPages.Add(tp)
        End Sub

        Friend Sub RemoveDockControlTab(ByVal dc As DockControl)
            If _tabControl Is Nothing Then Return
            ' Exit For must follow the removal, because enumeration cannot continue after the
            ' collection changes. Unlike HideDockControlTab, an emptied container stays visible.
            For Each tp As Windows.Forms.TabPage In _tabControl.TabPages
                If tp.Tag Is dc Then
                    _tabControl.TabPages.Remove(tp)
                    Exit For
                End If
            Next
        End Sub

        Friend Sub ShowDockControlTab(ByVal dc As DockControl)
            ShowDockControlTab(dc, True)
        End Sub

        Friend Sub ShowDockControlTab(ByVal dc As DockControl, ByVal selectTab As Boolean)
            CreateTabControl()
            ' This reverses HideDockControlTab, which hides the container when its last tab is
            ' removed.
            Visible = True
            Dim tp As Windows.Forms.TabPage = Nothing
            For Each page As Windows.Forms.TabPage In _tabControl.TabPages
                If page.Tag Is dc Then
                    tp = page
                    Exit For
                End If
            Next
            If tp Is Nothing Then
                AddDockControlTab(dc)
                ' The new page was just appended, so it is the last page.
                If selectTab Then _tabControl.SelectedTab = _tabControl.TabPages(_tabControl.TabPages.Count - 1)
            Else
                dc.Visible = True
                If selectTab Then _tabControl.SelectedTab = tp
            End If
        End Sub

        Friend Sub HideDockControlTab(ByVal dc As DockControl)
            If _tabControl Is Nothing Then Return
            For Each tp As Windows.Forms.TabPage In _tabControl.TabPages
                If tp.Tag Is dc Then
                    _tabControl.TabPages.Remove(tp)
                    Exit For
                End If
            Next
            ' An empty container hides itself so it leaves no blank area behind.
            If _tabControl.TabPages.Count = 0 Then Visible = False
        End Sub

    End Class


    ''' <summary>Container for document-style dockable content.</summary>
    Public Class DocumentContainer
        Inherits DockContainer

        ''' <summary>Creates a new DocumentContainer.</summary>
        Public Sub New()
            MyBase.New()
            Me.Dock = Windows.Forms.DockStyle.Fill
            ' This must be set before Manager is assigned, because the Manager setter reads it to
            ' choose between auto-open and tab hosting.
            mAutoOpenTracked = True
        End Sub

    End Class


    ''' <summary>Layout system for documents.</summary>
    Public Class DocumentLayoutSystem
        Inherits LayoutSystemBase
        ''' <summary>Creates a new DocumentLayoutSystem.</summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>Creates a new DocumentLayoutSystem.</summary>
        ''' <param name="size">Size of the document area.</param>
        ''' <param name="controls">Document controls.</param>
        ''' <param name="activeControl">Currently active control.</param>
        Public Sub New(ByVal size As Drawing.SizeF, ByVal controls() As DockControl, ByVal activeControl As DockControl)
            MyBase.New()
        End Sub
        ''' <summary>Gets the list of controls. Compatibility alias.</summary>
        Public ReadOnly Property Controls As New List(Of DockControl)
        ''' <summary>Adds a document. Compatibility method.</summary>
        Public Sub Add(ByVal doc As TabbedDocument)
        End Sub
    End Class


    ''' <summary>Docking rules for a dockable window. Compatibility class.</summary>
    Public Class DockingRules
        ''' <summary>Creates a new DockingRules.</summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' All flags default to False on a new instance.
        ''' </summary>
        Public Property AllowDockBottom As Boolean
        Public Property AllowDockLeft As Boolean
        Public Property AllowDockRight As Boolean
        Public Property AllowDockTop As Boolean
        Public Property AllowFloat As Boolean
        Public Property AllowTab As Boolean
    End Class


    ''' <summary>Layout system for split containers.</summary>
    Public Class SplitLayoutSystem
        ''' <summary>Creates a new SplitLayoutSystem.</summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>Creates a new SplitLayoutSystem.</summary>
        Public Sub New(ByVal width As Integer, ByVal height As Integer)
            MyBase.New()
        End Sub
        ''' <summary>Gets or sets the orientation. Compatibility alias.</summary>
        Public Property SplitMode As Windows.Forms.Orientation
        ''' <summary>Gets the layout system collection. Compatibility alias.</summary>
        Public ReadOnly Property LayoutSystems As New List(Of Object)
        ''' <summary>Creates a new SplitLayoutSystem.</summary>
        ''' <param name="size">Size of the split container.</param>
        ''' <param name="orientation">Split orientation.</param>
        ''' <param name="children">Child layout systems.</param>
        Public Sub New(ByVal size As Drawing.SizeF, ByVal orientation As Windows.Forms.Orientation, ByVal children() As LayoutSystemBase)
            MyBase.New()
        End Sub
    End Class


    ''' <summary>Layout system for individual controls.</summary>
    Public Class ControlLayoutSystem
        Inherits LayoutSystemBase
        ''' <summary>Creates a new ControlLayoutSystem.</summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>Creates a new ControlLayoutSystem.</summary>
        ''' <param name="size">Size of the controls.</param>
        ''' <param name="controls">Control collection.</param>
        ''' <param name="activeControl">Active control.</param>
        Public Sub New(ByVal size As Drawing.SizeF, ByVal controls() As DockControl, ByVal activeControl As DockControl)
            MyBase.New()
            If controls IsNot Nothing Then Me.Controls.AddRange(controls)
            Me.SelectedControl = activeControl
        End Sub
        ''' <summary>The windows of this group of tabs.</summary>
        Public ReadOnly Property Controls As New List(Of DockControl)
        ''' <summary>The window whose tab is selected.</summary>
        Public Property SelectedControl As DockControl
    End Class


    ''' <summary>Base class for layout systems.</summary>
    Public Class LayoutSystemBase
        ''' <summary>Creates a new LayoutSystemBase.</summary>
        Public Sub New()
        End Sub
    End Class


    ''' <summary>Event class for dock control events.</summary>
    Public Class DockControlEventArgs
        Inherits EventArgs
        ''' <summary>Creates a new DockControlEventArgs.</summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>Creates a new DockControlEventArgs for a window.</summary>
        Public Sub New(ByVal ctrl As DockControl)
            MyBase.New()
            DockControl = ctrl
        End Sub
        ''' <summary>The window the event is about.</summary>
        Public Property DockControl As DockControl
    End Class

End Namespace

Namespace TD.SandDock.Rendering
    ''' <summary>Office 2007 renderer stub.</summary>
    Public Class Office2007Renderer
        Inherits RendererBase

        Public Overrides ReadOnly Property BackgroundColor As Drawing.Color
            Get
                Return Drawing.Color.FromArgb(191, 219, 255)
            End Get
        End Property

        Public Overrides ReadOnly Property TabColor As Drawing.Color
            Get
                Return Drawing.Color.FromArgb(227, 239, 255)
            End Get
        End Property

        Public Overrides ReadOnly Property TabTextColor As Drawing.Color
            Get
                Return Drawing.Color.FromArgb(21, 66, 139)
            End Get
        End Property

        Public Overrides ReadOnly Property SelectedTabColor As Drawing.Color
            Get
                Return Drawing.Color.FromArgb(255, 222, 129)
            End Get
        End Property

        Public Overrides ReadOnly Property SelectedTabTextColor As Drawing.Color
            Get
                Return Drawing.Color.Black
            End Get
        End Property
    End Class
    ''' <summary>Whidbey renderer stub.</summary>
    Public Class WhidbeyRenderer
        Inherits RendererBase

        Public Overrides ReadOnly Property BackgroundColor As Drawing.Color
            Get
                Return Drawing.Color.FromArgb(238, 238, 229)
            End Get
        End Property

        Public Overrides ReadOnly Property TabColor As Drawing.Color
            Get
                Return Drawing.Color.FromArgb(228, 226, 213)
            End Get
        End Property

        Public Overrides ReadOnly Property SelectedTabColor As Drawing.Color
            Get
                Return Drawing.Color.White
            End Get
        End Property
    End Class
    ''' <summary>Box model for shape rendering.</summary>
    Public Class BoxModel
        ''' <summary>Creates a new BoxModel.</summary>
        Public Sub New(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal d As Integer, ByVal e As Integer, ByVal f As Integer, ByVal g As Integer, ByVal h As Integer, ByVal i As Integer, ByVal j As Integer)
        End Sub
    End Class
End Namespace
