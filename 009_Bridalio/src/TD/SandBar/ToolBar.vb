'===============================================================================
' ToolBar.vb
' Compatibility class for SandBar. Provides SandBarManager, ToolBarContainer,
' ToolBar, ToolbarItemBase, ToolbarItemCollection, MenuBarItem, and
' DropDownMenuItem classes.
'===============================================================================
Imports System.ComponentModel

Namespace TD.SandBar
    ''' <summary>Manages SandBar components. Compatibility wrapper.</summary>
    Public Class SandBarManager
        Inherits Component

        ''' <summary>Creates a new SandBarManager.</summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>Creates a new SandBarManager with the specified container.</summary>
        ''' <param name="container">The component container.</param>
        Public Sub New(ByVal container As IContainer)
            MyBase.New()
        End Sub

        ''' <summary>Gets or sets the owner form.</summary>
        Public Property OwnerForm As Windows.Forms.Form

        ''' <summary>Gets or sets the renderer.</summary>
        Public Property Renderer As Object

    End Class

    ''' <summary>Container for toolbar controls.</summary>
    Public Class ToolBarContainer
        Inherits Windows.Forms.Panel

        ''' <summary>
        ''' Setting Height raises another layout pass, so this flag stops OnLayout from resizing
        ''' recursively.
        ''' </summary>
        Private _adjustingSize As Boolean = False

        ''' <summary>Creates a new ToolBarContainer.</summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>Gets or sets the GUID identifier.</summary>
        Public Property Guid As Guid

        ''' <summary>Gets or sets the manager.</summary>
        Public Property Manager As SandBarManager

        Protected Overrides Sub OnLayout(ByVal levent As Windows.Forms.LayoutEventArgs)
            MyBase.OnLayout(levent)
            If _adjustingSize Then Return

            ' Only containers docked to the top or bottom resize themselves; left, right and fill
            ' docking keep their current size.
            Dim isTopOrBottom As Boolean = Dock = Windows.Forms.DockStyle.Top OrElse Dock = Windows.Forms.DockStyle.Bottom
            If Not isTopOrBottom Then Return

            ' Calculate height based on visible children
            Dim totalHeight As Integer = 0
            ' Children are assumed to be stacked vertically. For example, two visible 25-pixel
            ' bars give a height of 50; hidden children add 0, and no visible children gives 0.
            For Each child As Windows.Forms.Control In Controls
                If child.Visible Then
                    totalHeight += child.Height
                End If
            Next

            If Height <> totalHeight Then
                ' The flag must be raised before Height changes, because the resulting layout runs
                ' immediately.
                _adjustingSize = True
                Height = totalHeight
                _adjustingSize = False
            End If
        End Sub

    End Class

    ''' <summary>Base class for toolbar items.</summary>
    Public Class ToolbarItemBase

        Public Property Text As String
        Public Property Image As Drawing.Image
        Public Property ToolTipText As String
        Public Property Stretch As Boolean
        Public Property BeginGroup As Boolean
        Public Property Tag As Object
        Public Property [Checked] As Boolean
        Public Property Font As Drawing.Font
        ''' <summary>
        ''' Enabled and Visible default to True; every other property starts as False or Nothing.
        ''' </summary>
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True

        Friend Overridable Function CreateToolStripItem() As Windows.Forms.ToolStripItem
            ' An item that returns Nothing is skipped during syncing, so only subclasses that
            ' build a ToolStripItem appear on screen.
            Return Nothing
        End Function

    End Class

    ''' <summary>Collection of toolbar items.</summary>
    Public Class ToolbarItemCollection

        Private _items As New List(Of ToolbarItemBase)

        Public Sub AddRange(ByVal items() As ToolbarItemBase)
            For Each item As ToolbarItemBase In items
                _items.Add(item)
            Next
        End Sub

        Public Sub Add(ByVal item As ToolbarItemBase)
            _items.Add(item)
        End Sub

        Public Default ReadOnly Property Item(ByVal index As Integer) As ToolbarItemBase
            Get
                ' An out-of-range index throws ArgumentOutOfRangeException from the underlying
                ' list.
                Return _items(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Friend ReadOnly Property InnerList As List(Of ToolbarItemBase)
            Get
                ' This exposes the live list so the toolbar can enumerate it without making a
                ' copy.
                Return _items
            End Get
        End Property

    End Class

    ''' <summary>Represents a toolbar control.</summary>
    Public Class ToolBar
        Inherits Windows.Forms.Panel

        Private _toolStrip As New Windows.Forms.ToolStrip()
        Private _items As New ToolbarItemCollection()
        ''' <summary>
        ''' Syncing happens once per instance. Items added after the first handle creation, or after
        ''' the handle is recreated, never reach the ToolStrip.
        ''' </summary>
        Private _synced As Boolean = False

        ''' <summary>Gets or sets the GUID identifier.</summary>
        Public Property Guid As Guid

        ''' <summary>Gets or sets the dock line.</summary>
        Public Property DockLine As Integer

        ''' <summary>Gets or sets the dock offset.</summary>
        Public Property DockOffset As Integer

        ''' <summary>Gets or sets whether to draw the actions button.</summary>
        Public Property DrawActionsButton As Boolean

        ''' <summary>Gets or sets whether add/remove buttons are visible.</summary>
        Public Property AddRemoveButtonsVisible As Boolean

        ''' <summary>Gets or sets whether horizontal docking is allowed.</summary>
        Public Property AllowHorizontalDock As Boolean

        ''' <summary>Gets or sets whether vertical docking is allowed.</summary>
        Public Property AllowVerticalDock As Boolean

        ''' <summary>Gets or sets whether the toolbar can be closed.</summary>
        Public Property Closable As Boolean

        ''' <summary>Gets or sets whether the toolbar can be torn off.</summary>
        Public Property Tearable As Boolean

        ''' <summary>Gets or sets whether the toolbar is movable.</summary>
        Public Property Movable As Boolean

        ''' <summary>Gets or sets whether items stretch to fill the width.</summary>
        Public Property Stretch As Boolean

        Private _renderer As Object
        ''' <summary>Gets or sets the renderer.</summary>
        Public Property Renderer As Object
            Get
                Return _renderer
            End Get
            Set(ByVal value As Object)
                _renderer = value
            End Set
        End Property

        Public Property Overflow As ToolBarOverflow

        Public ReadOnly Property Items As ToolbarItemCollection
            Get
                Return _items
            End Get
        End Property

        ''' <summary>Creates a new ToolBar.</summary>
        Public Sub New()
            MyBase.New()
            _toolStrip.Dock = Windows.Forms.DockStyle.Fill
            _toolStrip.GripStyle = Windows.Forms.ToolStripGripStyle.Hidden
            _toolStrip.LayoutStyle = Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
            _toolStrip.ImageScalingSize = Drawing.Size.Empty
            _toolStrip.AutoSize = False
            Controls.Add(_toolStrip)
            ' The default top docking selects the horizontal layout through OnDockChanged.
            Me.Dock = Windows.Forms.DockStyle.Top
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            ' Syncing waits until handle creation so that items added after the constructor,
            ' typically by designer code, are included.
            SyncToolStripItems()
        End Sub

        ''' <summary>Syncs the toolbar item collection to the underlying ToolStrip.</summary>
        Friend Sub SyncToolStripItems()
            If _synced Then Return
            _synced = True

            ' Layout is suspended so the strip lays out once at ResumeLayout(True) instead of once
            ' per added item.
            _toolStrip.SuspendLayout()
            _toolStrip.Items.Clear()

            For Each item As ToolbarItemBase In _items.InnerList
                ' A BeginGroup flag on the first item placed in the strip adds no leading
                ' separator.
                If item.BeginGroup AndAlso _toolStrip.Items.Count > 0 Then
                    _toolStrip.Items.Add(New Windows.Forms.ToolStripSeparator())
                End If
                Dim tsi As Windows.Forms.ToolStripItem = item.CreateToolStripItem()
                If tsi IsNot Nothing Then
                    _toolStrip.Items.Add(tsi)
                End If
            Next

            _toolStrip.ResumeLayout(True)
        End Sub

        Protected Overrides Sub OnDockChanged(ByVal e As EventArgs)
            MyBase.OnDockChanged(e)
            ' Overrides can run from the base constructor, before the field initializers have
            ' assigned _toolStrip.
            If _toolStrip IsNot Nothing Then
                ' Left or right docking stacks items vertically; every other dock style, including
                ' Fill and None, stacks them horizontally.
                If Dock = Windows.Forms.DockStyle.Left OrElse Dock = Windows.Forms.DockStyle.Right Then
                    _toolStrip.LayoutStyle = Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
                Else
                    _toolStrip.LayoutStyle = Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
                End If
            End If
        End Sub

    End Class

    Public Class MenuBar
        Inherits ToolBar

        Public Property OwnerForm As Windows.Forms.Form

    End Class

    ''' <summary>Represents a menu bar item with child items.</summary>
    Public Class MenuBarItem
        Inherits ToolbarItemBase

        Private _items As New List(Of ToolbarItemBase)

        ''' <summary>Gets or sets whether this shows the MDI window list.</summary>
        Public Property MdiWindowList As Boolean

        Public ReadOnly Property Items As List(Of ToolbarItemBase)
            Get
                Return _items
            End Get
        End Property

        ''' <summary>
        ''' Each call builds new ToolStripItem instances, and child items that return Nothing are
        ''' left out of the drop-down.
        ''' </summary>
        Friend Overrides Function CreateToolStripItem() As Windows.Forms.ToolStripItem
            Dim item As New Windows.Forms.ToolStripMenuItem()
            item.Text = Text
            item.Image = Image
            item.Enabled = Enabled
            item.Visible = Visible
            ' Children are built recursively, so an item must not appear among its own
            ' descendants, or the recursion never ends.
            For Each child As ToolbarItemBase In _items
                Dim tsi As Windows.Forms.ToolStripItem = child.CreateToolStripItem()
                If tsi IsNot Nothing Then
                    item.DropDownItems.Add(tsi)
                End If
            Next
            Return item
        End Function

    End Class

    ''' <summary>Represents a dropdown menu item.</summary>
    Public Class DropDownMenuItem
        Inherits MenuBarItem

    End Class

End Namespace
