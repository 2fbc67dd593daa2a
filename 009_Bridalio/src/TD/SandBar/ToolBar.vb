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

        ''' <summary>
        ''' Describes the bars of the owner form as XML: each bar's Guid, name, dock line, offset and
        ''' visibility, and with includeItems each item's text and visibility.
        ''' </summary>
        Public Function GetLayout(ByVal includeItems As Boolean) As String
            Dim root As New Xml.Linq.XElement("SandBarLayout")
            If OwnerForm IsNot Nothing Then AddBars(root, OwnerForm, includeItems)
            Return root.ToString()
        End Function

        Private Shared Sub AddBars(ByVal root As Xml.Linq.XElement, ByVal parent As Windows.Forms.Control, ByVal includeItems As Boolean)
            For Each child As Windows.Forms.Control In parent.Controls
                Dim bar As ToolBar = TryCast(child, ToolBar)
                If bar IsNot Nothing Then
                    Dim element As New Xml.Linq.XElement("ToolBar",
                        New Xml.Linq.XAttribute("Guid", bar.Guid.ToString()),
                        New Xml.Linq.XAttribute("Name", If(bar.Name, String.Empty)),
                        New Xml.Linq.XAttribute("Container", If(parent.Name, String.Empty)),
                        New Xml.Linq.XAttribute("DockLine", bar.DockLine),
                        New Xml.Linq.XAttribute("DockOffset", bar.DockOffset),
                        New Xml.Linq.XAttribute("Visible", bar.Visible))
                    If includeItems Then
                        For Each item As ToolbarItemBase In bar.Items
                            element.Add(New Xml.Linq.XElement("Item",
                                New Xml.Linq.XAttribute("Text", If(item.Text, String.Empty)),
                                New Xml.Linq.XAttribute("Visible", item.Visible)))
                        Next
                    End If
                    root.Add(element)
                Else
                    AddBars(root, child, includeItems)
                End If
            Next
        End Sub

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

        Private _text As String
        Private _image As Drawing.Image
        Private _toolTipText As String
        Private _checked As Boolean
        Private _font As Drawing.Font
        Private _enabled As Boolean = True
        Private _visible As Boolean = True
        ''' <summary>The ToolStripItems built from this item; each property change is pushed to them.</summary>
        Private ReadOnly _views As New List(Of Windows.Forms.ToolStripItem)

        ''' <summary>Raised when the item is clicked, chosen from a menu or activated in code.</summary>
        Public Event Activate As EventHandler
        ''' <summary>Raised before the item's menu opens, so handlers can update its entries.</summary>
        Public Event BeforePopup As EventHandler(Of MenuPopupEventArgs)

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
                OnChanged()
            End Set
        End Property

        Public Property Image As Drawing.Image
            Get
                Return _image
            End Get
            Set(ByVal value As Drawing.Image)
                _image = value
                OnChanged()
            End Set
        End Property

        Public Property ToolTipText As String
            Get
                Return _toolTipText
            End Get
            Set(ByVal value As String)
                _toolTipText = value
                OnChanged()
            End Set
        End Property

        Public Property Stretch As Boolean
        Public Property BeginGroup As Boolean
        Public Property Tag As Object

        ''' <summary>The bar or menu item whose Items collection holds this item.</summary>
        Public Property Parent As Object

        Public Property [Checked] As Boolean
            Get
                Return _checked
            End Get
            Set(ByVal value As Boolean)
                _checked = value
                OnChanged()
            End Set
        End Property

        Public Property Font As Drawing.Font
            Get
                Return _font
            End Get
            Set(ByVal value As Drawing.Font)
                _font = value
                OnChanged()
            End Set
        End Property

        ''' <summary>
        ''' Enabled and Visible default to True; every other property starts as False or Nothing.
        ''' </summary>
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                _enabled = value
                OnChanged()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                OnChanged()
            End Set
        End Property

        Friend Overridable Function CreateToolStripItem() As Windows.Forms.ToolStripItem
            ' An item that returns Nothing is skipped during syncing, so only subclasses that
            ' build a ToolStripItem appear on screen.
            Return Nothing
        End Function

        ''' <summary>
        ''' Registers a ToolStripItem built from this item: it takes the item's state now and on
        ''' every later change, and its click raises Activate. A disposed view is forgotten.
        ''' </summary>
        Friend Function Track(ByVal view As Windows.Forms.ToolStripItem) As Windows.Forms.ToolStripItem
            _views.Add(view)
            view.Tag = Me
            ApplyTo(view)
            AddHandler view.Click, AddressOf View_Click
            AddHandler view.Disposed, AddressOf View_Disposed
            Return view
        End Function

        Private Sub View_Click(ByVal sender As Object, ByVal e As EventArgs)
            OnActivate(EventArgs.Empty)
        End Sub

        Private Sub View_Disposed(ByVal sender As Object, ByVal e As EventArgs)
            _views.Remove(DirectCast(sender, Windows.Forms.ToolStripItem))
        End Sub

        ''' <summary>The views currently showing this item.</summary>
        Friend ReadOnly Property Views As List(Of Windows.Forms.ToolStripItem)
            Get
                Return _views
            End Get
        End Property

        ''' <summary>Copies the item's state to one of its views.</summary>
        Friend Overridable Sub ApplyTo(ByVal view As Windows.Forms.ToolStripItem)
            view.Text = _text
            view.Image = _image
            view.ToolTipText = _toolTipText
            view.Enabled = _enabled
            If view.Available <> _visible Then
                view.Available = _visible
                ' Mono places an item on its strip only when the strip is laid out again.
                If view.Owner IsNot Nothing Then view.Owner.PerformLayout()
            End If
            If _font IsNot Nothing Then view.Font = _font
            If TypeOf view Is Windows.Forms.ToolStripButton Then DirectCast(view, Windows.Forms.ToolStripButton).Checked = _checked
            If TypeOf view Is Windows.Forms.ToolStripMenuItem Then DirectCast(view, Windows.Forms.ToolStripMenuItem).Checked = _checked
        End Sub

        ''' <summary>Pushes the current state to every view.</summary>
        Protected Sub OnChanged()
            For Each view As Windows.Forms.ToolStripItem In _views.ToArray()
                ApplyTo(view)
            Next
        End Sub

        Protected Overridable Sub OnActivate(ByVal e As EventArgs)
            RaiseEvent Activate(Me, e)
        End Sub

        ''' <summary>Raises Activate as a click would.</summary>
        Public Sub PerformActivate()
            OnActivate(EventArgs.Empty)
        End Sub

        Protected Friend Overridable Sub OnBeforePopup(ByVal e As MenuPopupEventArgs)
            RaiseEvent BeforePopup(Me, e)
        End Sub

    End Class

    ''' <summary>Collection of toolbar items.</summary>
    Public Class ToolbarItemCollection
        Implements IEnumerable(Of ToolbarItemBase)

        Private _items As New List(Of ToolbarItemBase)
        Private ReadOnly _owner As Object

        Public Sub New()
        End Sub

        ''' <summary>Items added to this collection get the owner as their Parent.</summary>
        Friend Sub New(ByVal owner As Object)
            _owner = owner
        End Sub

        Private Sub Adopt(ByVal item As ToolbarItemBase)
            If _owner IsNot Nothing AndAlso item IsNot Nothing Then item.Parent = _owner
        End Sub

        ''' <summary>Raised after every change to the collection.</summary>
        Friend Event Changed As EventHandler

        Public Sub AddRange(ByVal items() As ToolbarItemBase)
            For Each item As ToolbarItemBase In items
                _items.Add(item)
                Adopt(item)
            Next
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Sub Add(ByVal item As ToolbarItemBase)
            _items.Add(item)
            Adopt(item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Sub Insert(ByVal index As Integer, ByVal item As ToolbarItemBase)
            _items.Insert(index, item)
            Adopt(item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Sub Remove(ByVal item As ToolbarItemBase)
            If _items.Remove(item) Then RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Sub RemoveAt(ByVal index As Integer)
            _items.RemoveAt(index)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Sub Clear()
            _items.Clear()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Function IndexOf(ByVal item As ToolbarItemBase) As Integer
            Return _items.IndexOf(item)
        End Function

        Public Function Contains(ByVal item As ToolbarItemBase) As Boolean
            Return _items.Contains(item)
        End Function

        Public Function GetEnumerator() As IEnumerator(Of ToolbarItemBase) Implements IEnumerable(Of ToolbarItemBase).GetEnumerator
            Return _items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function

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

        Private _toolStrip As Windows.Forms.ToolStrip = CreateToolStrip()
        Private WithEvents _items As New ToolbarItemCollection(Me)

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
                ' A SandBar renderer paints the strip through its ToolStripRenderer.
                Dim toolBarRenderer As IToolBarRenderer = TryCast(value, IToolBarRenderer)
                If toolBarRenderer IsNot Nothing Then _toolStrip.Renderer = toolBarRenderer.ToolStripRenderer
            End Set
        End Property

        Public Property Overflow As ToolBarOverflow

        ''' <summary>The strip that shows the items.</summary>
        Friend ReadOnly Property Strip As Windows.Forms.ToolStrip
            Get
                Return _toolStrip
            End Get
        End Property

        ''' <summary>Makes the strip that shows the items; a status bar uses a StatusStrip.</summary>
        Protected Overridable Function CreateToolStrip() As Windows.Forms.ToolStrip
            Return New Windows.Forms.ToolStrip()
        End Function

        ''' <summary>Items added, removed or reordered after the handle exists are shown at once.</summary>
        Private Sub Items_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles _items.Changed
            If IsHandleCreated Then SyncToolStripItems()
        End Sub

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

        ''' <summary>A bar is one row of buttons high unless its form sets a size.</summary>
        Protected Overrides ReadOnly Property DefaultSize As Drawing.Size
            Get
                Return New Drawing.Size(200, 25)
            End Get
        End Property

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            ' Syncing waits until handle creation so that items added after the constructor,
            ' typically by designer code, are included.
            SyncToolStripItems()
        End Sub

        ''' <summary>Syncs the toolbar item collection to the underlying ToolStrip.</summary>
        Friend Sub SyncToolStripItems()
            ' Layout is suspended so the strip lays out once at ResumeLayout(True) instead of once
            ' per added item.
            _toolStrip.SuspendLayout()
            ' The old views are disposed, so their items stop updating them.
            Dim oldViews As New List(Of Windows.Forms.ToolStripItem)
            For Each view As Windows.Forms.ToolStripItem In _toolStrip.Items
                oldViews.Add(view)
            Next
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

            ' A hosted control's view may be taken over by the new strip; only views left out
            ' are disposed.
            For Each view As Windows.Forms.ToolStripItem In oldViews
                If Not _toolStrip.Items.Contains(view) Then view.Dispose()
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

        ''' <summary>Makes the menu the control's context menu; it opens on a right click.</summary>
        Public Sub SetSandBarMenu(ByVal control As Windows.Forms.Control, ByVal menu As ContextMenuBarItem)
            control.ContextMenuStrip = If(menu Is Nothing, Nothing, MenuSupport.GetContextMenuStrip(menu))
        End Sub

    End Class

    ''' <summary>Represents a menu bar item with child items.</summary>
    Public Class MenuBarItem
        Inherits TopLevelMenuItemBase

        Private _items As New ToolbarItemCollection(Me)

        ''' <summary>Gets or sets whether this shows the MDI window list.</summary>
        Public Property MdiWindowList As Boolean

        Public ReadOnly Property Items As ToolbarItemCollection
            Get
                Return _items
            End Get
        End Property

        Friend Overrides ReadOnly Property MenuItems As ToolbarItemCollection
            Get
                Return _items
            End Get
        End Property

        ''' <summary>Opens the item's entries as a context menu at a point of the control.</summary>
        Public Overloads Sub Show(ByVal control As Windows.Forms.Control, ByVal location As Drawing.Point)
            MenuSupport.GetContextMenuStrip(Me).Show(control, location)
        End Sub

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
            Return MenuSupport.AttachDropDown(Me, _items, item)
        End Function

    End Class

    ''' <summary>Represents a dropdown menu item.</summary>
    Public Class DropDownMenuItem
        Inherits MenuBarItem

        ''' <summary>On a toolbar the item is a button with a drop-down arrow.</summary>
        Friend Overrides Function CreateToolStripItem() As Windows.Forms.ToolStripItem
            Dim button As New Windows.Forms.ToolStripDropDownButton()
            MenuSupport.FillDropDown(button.DropDownItems, Items)
            Return MenuSupport.AttachDropDown(Me, Items, button)
        End Function

    End Class

End Namespace
