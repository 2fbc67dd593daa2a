'===============================================================================
' Items.vb
' Compatibility classes for SandBar. Provides the item kinds shown on toolbars,
' menus and the status bar (ButtonItem, MenuButtonItem, LabelItem,
' ControlContainerItem, ProgressBarItem, StatusBarItem), the menu bases
' (TopLevelMenuItemBase, ContextMenuBarItem), the StatusBar control,
' MenuPopupEventArgs and SandBarLanguage. Every item is shown through
' WinForms ToolStripItems that follow the item's later changes.
'===============================================================================
Imports System.ComponentModel

Namespace TD.SandBar

    ''' <summary>Data of the BeforePopup event, raised before a menu opens.</summary>
    Public Class MenuPopupEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>Texts that SandBar shows on its own.</summary>
    Public NotInheritable Class SandBarLanguage

        Private Sub New()
        End Sub

        ''' <summary>Text of the toolbar entry that adds or removes buttons.</summary>
        Public Shared Property AddRemoveButtonsText As String = "Add or Remove Buttons"

    End Class

    ''' <summary>Base of the items that carry an image.</summary>
    Public Class ImageItemBase
        Inherits ToolbarItemBase
    End Class

    ''' <summary>A toolbar button.</summary>
    Public Class ButtonItem
        Inherits ImageItemBase

        Friend Overrides Function CreateToolStripItem() As Windows.Forms.ToolStripItem
            Dim button As New Windows.Forms.ToolStripButton()
            button.ImageScaling = Windows.Forms.ToolStripItemImageScaling.None
            Return Track(button)
        End Function

    End Class

    ''' <summary>A text (and image) that cannot be clicked.</summary>
    Public Class LabelItem
        Inherits ImageItemBase

        Friend Overrides Function CreateToolStripItem() As Windows.Forms.ToolStripItem
            Dim label As New Windows.Forms.ToolStripLabel()
            label.ImageScaling = Windows.Forms.ToolStripItemImageScaling.None
            Return Track(label)
        End Function

    End Class

    ''' <summary>A menu entry; with Items of its own it opens a submenu.</summary>
    Public Class MenuButtonItem
        Inherits ImageItemBase

        Private ReadOnly _items As ToolbarItemCollection
        Private _shortcut As Windows.Forms.Shortcut = Windows.Forms.Shortcut.None
        Private _shortcut2 As Windows.Forms.Shortcut = Windows.Forms.Shortcut.None

        Public Sub New()
            MyBase.New()
            _items = New ToolbarItemCollection(Me)
        End Sub

        Public Sub New(ByVal text As String)
            Me.New()
            Me.Text = text
        End Sub

        Public ReadOnly Property Items As ToolbarItemCollection
            Get
                Return _items
            End Get
        End Property

        ''' <summary>Whether a tool started from this entry closes its output when it ends.</summary>
        Public Property CloseOnExit As Boolean

        ''' <summary>The key that activates the entry, or the first key of a two-key chord.</summary>
        Public Property Shortcut As Windows.Forms.Shortcut
            Get
                Return _shortcut
            End Get
            Set(ByVal value As Windows.Forms.Shortcut)
                _shortcut = value
                ChordShortcuts.Update(Me)
                OnChanged()
            End Set
        End Property

        ''' <summary>The second key of a chord: the entry activates when it follows Shortcut.</summary>
        Public Property Shortcut2 As Windows.Forms.Shortcut
            Get
                Return _shortcut2
            End Get
            Set(ByVal value As Windows.Forms.Shortcut)
                _shortcut2 = value
                ChordShortcuts.Update(Me)
                OnChanged()
            End Set
        End Property

        Friend Overrides Function CreateToolStripItem() As Windows.Forms.ToolStripItem
            Dim entry As New Windows.Forms.ToolStripMenuItem()
            MenuSupport.FillDropDown(entry.DropDownItems, _items)
            Return MenuSupport.AttachDropDown(Me, _items, entry)
        End Function

        Friend Overrides Sub ApplyTo(ByVal view As Windows.Forms.ToolStripItem)
            MyBase.ApplyTo(view)
            Dim entry As Windows.Forms.ToolStripMenuItem = TryCast(view, Windows.Forms.ToolStripMenuItem)
            If entry Is Nothing Then Return
            Dim first As Windows.Forms.Keys = CType(_shortcut, Windows.Forms.Keys)
            If _shortcut2 <> Windows.Forms.Shortcut.None AndAlso _shortcut <> Windows.Forms.Shortcut.None Then
                ' A chord is handled by ChordShortcuts; the entry only shows both keys.
                entry.ShortcutKeys = Windows.Forms.Keys.None
                entry.ShortcutKeyDisplayString = ChordShortcuts.KeyText(first) & ", " & ChordShortcuts.KeyText(CType(_shortcut2, Windows.Forms.Keys))
                entry.ShowShortcutKeys = True
            ElseIf _shortcut <> Windows.Forms.Shortcut.None AndAlso Windows.Forms.ToolStripManager.IsValidShortcut(first) Then
                entry.ShortcutKeyDisplayString = Nothing
                entry.ShortcutKeys = first
                entry.ShowShortcutKeys = True
            Else
                entry.ShortcutKeys = Windows.Forms.Keys.None
                entry.ShortcutKeyDisplayString = Nothing
            End If
        End Sub

    End Class

    ''' <summary>Base of the items that open a menu of their own: menu bar entries and context menus.</summary>
    Public MustInherit Class TopLevelMenuItemBase
        Inherits ToolbarItemBase

        ''' <summary>The entries of the menu.</summary>
        Friend MustOverride ReadOnly Property MenuItems As ToolbarItemCollection

        ''' <summary>The context menu that shows the entries when the item is not on a bar.</summary>
        Friend ContextStrip As Windows.Forms.ContextMenuStrip

        ''' <summary>
        ''' Opens the menu: the item's entry on a shown bar drops down; otherwise the menu pops up at
        ''' the mouse.
        ''' </summary>
        Public Sub Show()
            For Each view As Windows.Forms.ToolStripItem In Views
                Dim dropDown As Windows.Forms.ToolStripDropDownItem = TryCast(view, Windows.Forms.ToolStripDropDownItem)
                If dropDown IsNot Nothing AndAlso dropDown.Owner IsNot Nothing AndAlso dropDown.Owner.Visible Then
                    dropDown.ShowDropDown()
                    Return
                End If
            Next
            MenuSupport.GetContextMenuStrip(Me).Show(Windows.Forms.Cursor.Position)
        End Sub

    End Class

    ''' <summary>A menu that is not shown on a bar; it opens as a context menu.</summary>
    Public Class ContextMenuBarItem
        Inherits MenuBarItem

        Friend Overrides Function CreateToolStripItem() As Windows.Forms.ToolStripItem
            Return Nothing
        End Function

    End Class

    ''' <summary>An item that shows a WinForms control on the bar.</summary>
    Public Class ControlContainerItem
        Inherits ToolbarItemBase

        Public Property ContainedControl As Windows.Forms.Control

        ''' <summary>Height given to the contained control; 0 keeps its own.</summary>
        Public Property ControlHeight As Integer

        ''' <summary>Least width the control takes on the bar.</summary>
        Public Property MinimumControlWidth As Integer

        Friend Overrides Function CreateToolStripItem() As Windows.Forms.ToolStripItem
            If ContainedControl Is Nothing Then Return Nothing
            If ControlHeight > 0 Then ContainedControl.Height = ControlHeight
            ' A control has one parent, so the host already made for it is reused.
            Dim host As Windows.Forms.ToolStripControlHost = Nothing
            For Each view As Windows.Forms.ToolStripItem In Views
                Dim existing As Windows.Forms.ToolStripControlHost = TryCast(view, Windows.Forms.ToolStripControlHost)
                If existing IsNot Nothing AndAlso existing.Control Is ContainedControl AndAlso Not existing.IsDisposed Then host = existing
            Next
            If host Is Nothing Then
                host = New Windows.Forms.ToolStripControlHost(ContainedControl)
                Track(host)
                ' The control goes with its host, also when its handle is already gone (Mono's host keeps it then).
                AddHandler host.Disposed, AddressOf host.Control.Dispose
            End If
            host.AutoSize = False
            host.Size = New Drawing.Size(Math.Max(MinimumControlWidth, ContainedControl.Width), ContainedControl.Height)
            Return host
        End Function

        ''' <summary>The text and image belong to the control; only state is passed on.</summary>
        Friend Overrides Sub ApplyTo(ByVal view As Windows.Forms.ToolStripItem)
            view.ToolTipText = ToolTipText
            view.Enabled = Enabled
            view.Available = Visible
        End Sub

    End Class

    ''' <summary>A progress bar on a bar.</summary>
    Public Class ProgressBarItem
        Inherits ControlContainerItem

        Public Sub New()
            MyBase.New()
            ContainedControl = New Windows.Forms.ProgressBar()
        End Sub

    End Class

    ''' <summary>A panel of the status bar.</summary>
    Public Class StatusBarItem
        Inherits ToolbarItemBase

        Private _minimumSize As Integer
        Private _showBorder As Boolean = True

        ''' <summary>Least width of the panel.</summary>
        Public Property MinimumSize As Integer
            Get
                Return _minimumSize
            End Get
            Set(ByVal value As Integer)
                _minimumSize = value
                OnChanged()
            End Set
        End Property

        ''' <summary>Whether the panel has a sunken border.</summary>
        Public Property ShowBorder As Boolean
            Get
                Return _showBorder
            End Get
            Set(ByVal value As Boolean)
                _showBorder = value
                OnChanged()
            End Set
        End Property

        Friend Overrides Function CreateToolStripItem() As Windows.Forms.ToolStripItem
            Dim label As New Windows.Forms.ToolStripStatusLabel()
            label.TextAlign = Drawing.ContentAlignment.MiddleLeft
            Return Track(label)
        End Function

        Friend Overrides Sub ApplyTo(ByVal view As Windows.Forms.ToolStripItem)
            MyBase.ApplyTo(view)
            Dim label As Windows.Forms.ToolStripStatusLabel = TryCast(view, Windows.Forms.ToolStripStatusLabel)
            If label Is Nothing Then Return
            ' A stretched panel takes the width the others leave.
            label.Spring = Stretch
            label.BorderSides = If(_showBorder, Windows.Forms.ToolStripStatusLabelBorderSides.All, Windows.Forms.ToolStripStatusLabelBorderSides.None)
            label.BorderStyle = Windows.Forms.Border3DStyle.SunkenOuter
            label.AutoSize = True
            If _minimumSize > 0 AndAlso Not Stretch AndAlso label.GetPreferredSize(Drawing.Size.Empty).Width < _minimumSize Then
                label.AutoSize = False
                label.Width = _minimumSize
            End If
        End Sub

    End Class

    ''' <summary>The status bar at the bottom of a form.</summary>
    Public Class StatusBar
        Inherits ToolBar

        Public Sub New()
            MyBase.New()
            Strip.LayoutStyle = Windows.Forms.ToolStripLayoutStyle.Table
            Dock = Windows.Forms.DockStyle.Bottom
        End Sub

        Public Property OwnerForm As Windows.Forms.Form

        Protected Overrides Function CreateToolStrip() As Windows.Forms.ToolStrip
            Return New Windows.Forms.StatusStrip()
        End Function

        Protected Overrides Sub OnDockChanged(ByVal e As EventArgs)
            MyBase.OnDockChanged(e)
            ' Panels stretch only in the status strip's table layout.
            If Strip IsNot Nothing Then Strip.LayoutStyle = Windows.Forms.ToolStripLayoutStyle.Table
        End Sub

    End Class

    ''' <summary>Builds and refreshes the drop-downs and context menus of menu items.</summary>
    Friend Module MenuSupport

        ''' <summary>
        ''' Tracks a menu view; each time its drop-down opens, the owner's BeforePopup is raised and
        ''' the entries are built again from the owner's items, so later changes show.
        ''' </summary>
        Friend Function AttachDropDown(ByVal owner As ToolbarItemBase, ByVal items As ToolbarItemCollection, ByVal view As Windows.Forms.ToolStripDropDownItem) As Windows.Forms.ToolStripItem
            owner.Track(view)
            AddHandler view.DropDownOpening,
                Sub(sender As Object, e As EventArgs)
                    owner.OnBeforePopup(New MenuPopupEventArgs())
                    FillDropDown(view.DropDownItems, items)
                End Sub
            Return view
        End Function

        ''' <summary>Replaces the entries with views of the items; BeginGroup adds a separator before an item.</summary>
        Friend Sub FillDropDown(ByVal target As Windows.Forms.ToolStripItemCollection, ByVal items As ToolbarItemCollection)
            Dim oldViews As New List(Of Windows.Forms.ToolStripItem)
            For Each view As Windows.Forms.ToolStripItem In target
                oldViews.Add(view)
            Next
            target.Clear()
            For Each item As ToolbarItemBase In items
                If item.BeginGroup AndAlso target.Count > 0 Then target.Add(New Windows.Forms.ToolStripSeparator())
                Dim view As Windows.Forms.ToolStripItem = item.CreateToolStripItem()
                If view IsNot Nothing Then target.Add(view)
            Next
            For Each view As Windows.Forms.ToolStripItem In oldViews
                If Not target.Contains(view) Then view.Dispose()
            Next
        End Sub

        ''' <summary>The context menu of a menu item, filled anew each time it opens.</summary>
        Friend Function GetContextMenuStrip(ByVal owner As TopLevelMenuItemBase) As Windows.Forms.ContextMenuStrip
            If owner.ContextStrip Is Nothing OrElse owner.ContextStrip.IsDisposed Then
                Dim strip As New Windows.Forms.ContextMenuStrip()
                FillDropDown(strip.Items, owner.MenuItems)
                AddHandler strip.Opening,
                    Sub(sender As Object, e As CancelEventArgs)
                        owner.OnBeforePopup(New MenuPopupEventArgs())
                        FillDropDown(strip.Items, owner.MenuItems)
                    End Sub
                owner.ContextStrip = strip
            End If
            Return owner.ContextStrip
        End Function

    End Module

    ''' <summary>
    ''' Two-key shortcuts (Shortcut then Shortcut2) of menu entries. After the first key of a
    ''' chord, the next key activates the enabled entry whose chord it completes, in the active form.
    ''' </summary>
    Friend NotInheritable Class ChordShortcuts
        Implements Windows.Forms.IMessageFilter

        Private Const WM_KEYDOWN As Integer = &H100
        Private Const WM_SYSKEYDOWN As Integer = &H104

        Private Shared ReadOnly _entries As New List(Of WeakReference)
        Private Shared _filter As ChordShortcuts
        Private _pending As Windows.Forms.Keys = Windows.Forms.Keys.None

        Private Sub New()
        End Sub

        Friend Shared Function KeyText(ByVal keys As Windows.Forms.Keys) As String
            Return TypeDescriptor.GetConverter(GetType(Windows.Forms.Keys)).ConvertToString(keys)
        End Function

        ''' <summary>Registers an entry that has a chord; the key filter is installed with the first one.</summary>
        Friend Shared Sub Update(ByVal entry As MenuButtonItem)
            SyncLock _entries
                _entries.RemoveAll(Function(w) Not w.IsAlive OrElse w.Target Is entry)
                If entry.Shortcut <> Windows.Forms.Shortcut.None AndAlso entry.Shortcut2 <> Windows.Forms.Shortcut.None Then
                    _entries.Add(New WeakReference(entry))
                    If _filter Is Nothing Then
                        _filter = New ChordShortcuts()
                        Windows.Forms.Application.AddMessageFilter(_filter)
                    End If
                End If
            End SyncLock
        End Sub

        ''' <summary>Whether one of the entry's views belongs to the active form.</summary>
        Private Shared Function IsInActiveForm(ByVal entry As MenuButtonItem) As Boolean
            Dim active As Windows.Forms.Form = Windows.Forms.Form.ActiveForm
            If active Is Nothing Then Return False
            For Each view As Windows.Forms.ToolStripItem In entry.Views
                Dim top As Windows.Forms.ToolStripItem = view
                Do While top.OwnerItem IsNot Nothing
                    top = top.OwnerItem
                Loop
                If top.Owner IsNot Nothing AndAlso top.Owner.FindForm() Is active Then Return True
            Next
            Return False
        End Function

        Private Shared Function Candidates() As List(Of MenuButtonItem)
            Dim result As New List(Of MenuButtonItem)
            SyncLock _entries
                For Each w As WeakReference In _entries
                    Dim entry As MenuButtonItem = TryCast(w.Target, MenuButtonItem)
                    If entry IsNot Nothing AndAlso entry.Enabled AndAlso IsInActiveForm(entry) Then result.Add(entry)
                Next
            End SyncLock
            Return result
        End Function

        Public Function PreFilterMessage(ByRef m As Windows.Forms.Message) As Boolean Implements Windows.Forms.IMessageFilter.PreFilterMessage
            If m.Msg <> WM_KEYDOWN AndAlso m.Msg <> WM_SYSKEYDOWN Then Return False
            Dim code As Windows.Forms.Keys = CType(CInt(m.WParam.ToInt64() And &HFFFF), Windows.Forms.Keys)
            If code = Windows.Forms.Keys.ControlKey OrElse code = Windows.Forms.Keys.ShiftKey OrElse code = Windows.Forms.Keys.Menu Then Return False
            Dim key As Windows.Forms.Keys = code Or Windows.Forms.Control.ModifierKeys
            If _pending <> Windows.Forms.Keys.None Then
                Dim first As Windows.Forms.Keys = _pending
                _pending = Windows.Forms.Keys.None
                For Each entry As MenuButtonItem In Candidates()
                    If CType(entry.Shortcut, Windows.Forms.Keys) = first AndAlso CType(entry.Shortcut2, Windows.Forms.Keys) = key Then
                        entry.PerformActivate()
                        Return True
                    End If
                Next
                Return True
            End If
            For Each entry As MenuButtonItem In Candidates()
                If CType(entry.Shortcut, Windows.Forms.Keys) = key Then
                    _pending = key
                    Return True
                End If
            Next
            Return False
        End Function

    End Class

End Namespace
