Imports WeifenLuo.WinFormsUI.Docking

Namespace TD.SandDock
''' <summary>
''' Hosts documents in a DockPanel when a tool container exists, otherwise in a plain TabControl
''' created on first Open.
''' </summary>
Public Class SandDockManager
    Inherits System.ComponentModel.Component

    Private _dockPanel As DockPanel
    Private _tabControl As TabControl
    Private _tabDocuments As New List(Of DockControl)()
    Private _dockSystemContainer As Control
    Private _dockContainers As New List(Of DockContainer)()
    Private _documentContainer As DocumentContainer

    Public Property DockSystemContainer As Control
        Get
            Return _dockSystemContainer
        End Get
        Set(container As Control)
            _dockSystemContainer = container
            ' The DockPanel is created at most once, and only here, so tool containers must be
            ' registered before this property is set.
            If container Is Nothing OrElse _dockPanel IsNot Nothing Then Return

            ' Only create DockPanel if we'll have tool windows
            Dim hasToolContainers = False
            For Each c In _dockContainers
                ' A DocumentContainer alone does not count; with only document containers the
                ' TabControl fallback is used instead.
                If Not TypeOf c Is DocumentContainer Then
                    hasToolContainers = True
                    Exit For
                End If
            Next
            If Not hasToolContainers Then Return

            _dockPanel = New DockPanel()
            _dockPanel.Dock = DockStyle.Fill
            _dockPanel.Name = "SandDockPanel"
            _dockPanel.DocumentTabStripLocation = DocumentTabStripLocation.Top
            _dockPanel.ShowDocumentIcon = False
            _dockPanel.Theme = New VS2015LightTheme()
            AddHandler _dockPanel.ActiveDocumentChanged, AddressOf DockPanel_ActiveDocumentChanged
            If TypeOf _renderer Is Rendering.RendererBase Then DirectCast(_renderer, Rendering.RendererBase).ApplyTo(_dockPanel.Theme.ColorPalette)
            container.Controls.Add(_dockPanel)
            ' Docking lays out the controls from the back: the filling panel must be in front, so
            ' it takes only the room the docked containers leave.
            _dockPanel.BringToFront()
        End Set
    End Property

    Private Sub DockPanel_ActiveDocumentChanged(sender As Object, e As EventArgs)
        RaiseEvent ActiveTabbedDocumentChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub TabControl_SelectedIndexChanged(sender As Object, e As EventArgs)
        RaiseEvent ActiveTabbedDocumentChanged(Me, EventArgs.Empty)
        If _tabControl.SelectedTab IsNot Nothing Then
            Dim dc As DockControl = TryCast(_tabControl.SelectedTab.Tag, DockControl)
            If dc IsNot Nothing Then OnDockControlActivated(dc)
        End If
    End Sub

    Private _renderer As Object
    Private ReadOnly _knownControls As New List(Of DockControl)()

    ''' <summary>
    ''' Renderer of the dock windows. A SandDock renderer recolours the dock panel's tabs,
    ''' captions and background.
    ''' </summary>
    Public Property Renderer As Object
        Get
            Return _renderer
        End Get
        Set(value As Object)
            _renderer = value
            Dim sandDockRenderer As Rendering.RendererBase = TryCast(value, Rendering.RendererBase)
            If sandDockRenderer IsNot Nothing AndAlso _dockPanel IsNot Nothing Then
                sandDockRenderer.ApplyTo(_dockPanel.Theme.ColorPalette)
                _dockPanel.Invalidate(True)
            End If
        End Set
    End Property

    ''' <summary>Whether GetLayout records the open tabbed documents as well.</summary>
    Public Property SerializeTabbedDocuments As Boolean

    ''' <summary>Remembers a window given to this manager, so layouts can find it by its key.</summary>
    Friend Sub RegisterDockControl(dc As DockControl)
        If Not _knownControls.Contains(dc) Then _knownControls.Add(dc)
    End Sub

    Friend Sub OnDockControlClosing(e As DockControlClosingEventArgs)
        RaiseEvent DockControlClosing(Me, e)
    End Sub

    Friend Sub OnDockControlRemoved(dc As DockControl)
        RaiseEvent DockControlRemoved(Me, New DockControlEventArgs(dc))
    End Sub

    Friend Sub OnDockControlActivated(dc As DockControl)
        RaiseEvent DockControlActivated(Me, New DockControlEventArgs(dc))
    End Sub

    Friend Sub OnActiveTabbedDocumentChanged()
        RaiseEvent ActiveTabbedDocumentChanged(Me, EventArgs.Empty)
    End Sub

    Friend Sub OnShowControlContextMenu(e As ShowControlContextMenuEventArgs)
        RaiseEvent ShowControlContextMenu(Me, e)
    End Sub

    ''' <summary>Every window this manager knows that is not disposed.</summary>
    Private Function AllDockControls() As List(Of DockControl)
        _knownControls.RemoveAll(Function(dc) dc.IsDisposed)
        Dim list As New List(Of DockControl)()
        Dim add As Action(Of DockControl) = Sub(dc)
                                                If dc IsNot Nothing AndAlso Not dc.IsDisposed AndAlso Not list.Contains(dc) Then list.Add(dc)
                                            End Sub
        If _dockPanel IsNot Nothing Then
            For Each c In _dockPanel.Contents
                add(TryCast(c, DockControl))
            Next
        End If
        For Each dockContainer As DockContainer In _dockContainers
            For Each dc In dockContainer.Controls
                add(dc)
            Next
        Next
        For Each dc In _tabDocuments
            add(dc)
        Next
        For Each dc In _knownControls
            add(dc)
        Next
        Return list
    End Function

    ''' <summary>Where an open window is: in the document area, at an edge, floating; Nothing when closed.</summary>
    Private Function SituationOf(dc As DockControl) As DockSituation?
        If dc._container IsNot Nothing Then
            If dc._container.TabControl IsNot Nothing Then
                For Each tp As Windows.Forms.TabPage In dc._container.TabControl.TabPages
                    If tp.Tag Is dc Then Return DockSituation.Docked
                Next
            End If
            Return Nothing
        End If
        If _tabControl IsNot Nothing Then
            For Each tp As Windows.Forms.TabPage In _tabControl.TabPages
                If tp.Tag Is dc Then Return DockSituation.Document
            Next
        End If
        If dc.DockHandler.DockPanel Is Nothing OrElse dc.DockHandler.IsHidden Then Return Nothing
        Select Case dc.DockHandler.DockState
            Case DockState.Document : Return DockSituation.Document
            Case DockState.Float : Return DockSituation.Floating
            Case DockState.Hidden, DockState.Unknown : Return Nothing
            Case Else : Return DockSituation.Docked
        End Select
    End Function

    Public Property OwnerForm As Form
    Public Property AllowMiddleButtonClosure As Boolean
    Public Property IntegralClose As Boolean
    Public Property BorderStyle As Rendering.BorderStyle

    Public ReadOnly Property DocumentContainer As DocumentContainer
        Get
            Return _documentContainer
        End Get
    End Property

    Public ReadOnly Property DockPanel As DockPanel
        Get
            Return _dockPanel
        End Get
    End Property

    Friend Sub EnsureTabControl()
        If _tabControl IsNot Nothing OrElse _dockSystemContainer Is Nothing Then Return
        _tabControl = New TabControl()
        AddHandler _tabControl.SelectedIndexChanged, AddressOf TabControl_SelectedIndexChanged
        _tabControl.Dock = DockStyle.Fill
        _tabControl.Padding = New Point(0, 0)
        _tabControl.Margin = New Padding(0)
        AddHandler _dockSystemContainer.ControlAdded, AddressOf DockSystemContainer_ControlAdded
        _dockSystemContainer.Controls.Add(_tabControl)
        _tabControl.BringToFront()
    End Sub

    Private Sub DockSystemContainer_ControlAdded(sender As Object, e As ControlEventArgs)
        ' Keeps the fallback TabControl on top whenever a sibling control is added later.
        If _tabControl IsNot Nothing AndAlso e.Control IsNot _tabControl Then
            _tabControl.BringToFront()
        End If
    End Sub

    Friend ReadOnly Property TabControl As TabControl
        Get
            Return _tabControl
        End Get
    End Property

    Friend Sub RegisterTabDocument(doc As DockControl)
        ' Repeated registration is ignored, so the list holds each document once.
        If Not _tabDocuments.Contains(doc) Then _tabDocuments.Add(doc)
    End Sub

    Friend ReadOnly Property TabDocuments As List(Of DockControl)
        Get
            Return _tabDocuments
        End Get
    End Property

    Friend Sub RegisterDockContainer(container As DockContainer)
        If Not _dockContainers.Contains(container) Then _dockContainers.Add(container)
        ' When several DocumentContainers register, the last one becomes DocumentContainer.
        If TypeOf container Is DocumentContainer Then _documentContainer = container
    End Sub

    Public Function GetDockControls(Optional situ = Nothing) As DockControl()
        ' Without a situation every window the manager knows is returned; with one, the open
        ' windows in that situation. DockPanel contents come first, then container tabs, then the
        ' fallback tab pages.
        Dim list = New List(Of DockControl)()
        For Each dc In AllDockControls()
            If situ Is Nothing Then
                list.Add(dc)
            Else
                Dim where As DockSituation? = SituationOf(dc)
                If where.HasValue AndAlso where.Value = CType(situ, DockSituation) Then list.Add(dc)
            End If
        Next
        Return list.ToArray
    End Function

    ''' <summary>
    ''' The layout of the windows as XML: which windows each container shows and which tab is
    ''' selected, the container sizes, the dock panel's own layout and, in the fallback tab
    ''' control, the open documents. Tabbed documents are recorded only with
    ''' SerializeTabbedDocuments.
    ''' </summary>
    Public Function GetLayout() As String
        Dim root As New Xml.Linq.XElement("SandDockLayout")
        For index As Integer = 0 To _dockContainers.Count - 1
            Dim container As DockContainer = _dockContainers(index)
            Dim element As New Xml.Linq.XElement("Container",
                New Xml.Linq.XAttribute("Index", index),
                New Xml.Linq.XAttribute("Visible", container.Visible),
                New Xml.Linq.XAttribute("Width", container.Width),
                New Xml.Linq.XAttribute("Height", container.Height))
            If container.TabControl IsNot Nothing Then
                For Each tp As Windows.Forms.TabPage In container.TabControl.TabPages
                    Dim dc As DockControl = TryCast(tp.Tag, DockControl)
                    If dc IsNot Nothing Then
                        element.Add(New Xml.Linq.XElement("Window",
                            New Xml.Linq.XAttribute("Key", dc.GetPersistString()),
                            New Xml.Linq.XAttribute("Selected", container.TabControl.SelectedTab Is tp)))
                    End If
                Next
            End If
            root.Add(element)
        Next
        If _dockPanel IsNot Nothing Then
            Using stream As New IO.MemoryStream()
                _dockPanel.SaveAsXml(stream, Text.Encoding.UTF8, True)
                stream.Position = 0
                Dim panelLayout As Xml.Linq.XElement = Xml.Linq.XElement.Load(stream)
                root.Add(New Xml.Linq.XElement("DockPanel", panelLayout))
            End Using
        End If
        If _tabControl IsNot Nothing AndAlso SerializeTabbedDocuments Then
            Dim documents As New Xml.Linq.XElement("Documents")
            For Each tp As Windows.Forms.TabPage In _tabControl.TabPages
                Dim dc As DockControl = TryCast(tp.Tag, DockControl)
                If dc IsNot Nothing Then
                    documents.Add(New Xml.Linq.XElement("Window",
                        New Xml.Linq.XAttribute("Key", dc.GetPersistString()),
                        New Xml.Linq.XAttribute("Selected", _tabControl.SelectedTab Is tp)))
                End If
            Next
            root.Add(documents)
        End If
        Return root.ToString()
    End Function

    ''' <summary>
    ''' Restores a layout made by GetLayout: the windows it names are opened where they were and
    ''' the others closed. Windows are found by their key among the windows this manager knows;
    ''' names it does not know are skipped.
    ''' </summary>
    Public Sub SetLayout(ByVal value As String)
        Dim root As Xml.Linq.XElement = Xml.Linq.XElement.Parse(value)
        Dim known As List(Of DockControl) = AllDockControls()
        Dim find As Func(Of String, DockControl) = Function(key) known.Find(Function(dc) dc.GetPersistString() = key)

        For Each element As Xml.Linq.XElement In root.Elements("Container")
            Dim index As Integer = CInt(element.Attribute("Index").Value)
            If index < 0 OrElse index >= _dockContainers.Count Then Continue For
            Dim container As DockContainer = _dockContainers(index)
            If TypeOf container Is DocumentContainer Then Continue For
            Dim wanted As New List(Of DockControl)()
            Dim selected As DockControl = Nothing
            For Each window As Xml.Linq.XElement In element.Elements("Window")
                Dim dc As DockControl = find(window.Attribute("Key").Value)
                If dc Is Nothing OrElse Not container.Controls.Contains(dc) Then Continue For
                wanted.Add(dc)
                If CBool(window.Attribute("Selected").Value) Then selected = dc
            Next
            For Each dc In container.Controls
                If wanted.Contains(dc) Then
                    dc._container = container
                    container.ShowDockControlTab(dc, dc Is selected)
                Else
                    container.HideDockControlTab(dc)
                End If
            Next
            container.Visible = CBool(element.Attribute("Visible").Value) AndAlso wanted.Count > 0
            Select Case container.Dock
                Case DockStyle.Left, DockStyle.Right : container.Width = CInt(element.Attribute("Width").Value)
                Case DockStyle.Top, DockStyle.Bottom : container.Height = CInt(element.Attribute("Height").Value)
            End Select
        Next

        Dim panelElement As Xml.Linq.XElement = root.Element("DockPanel")
        If _dockPanel IsNot Nothing AndAlso panelElement IsNot Nothing AndAlso panelElement.HasElements Then
            ' The dock panel loads a layout only while it holds no windows. Open documents the
            ' layout does not place are shown again afterwards.
            Dim keptDocuments As New List(Of DockControl)()
            For Each content As IDockContent In _dockPanel.Contents.ToArray()
                If TypeOf content Is TabbedDocument AndAlso Not content.DockHandler.IsHidden Then keptDocuments.Add(DirectCast(content, DockControl))
                content.DockHandler.DockPanel = Nothing
            Next
            Using stream As New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(panelElement.Elements().First().ToString()))
                _dockPanel.LoadFromXml(stream,
                    Function(key As String) As IDockContent
                        Dim dc As DockControl = find(key)
                        If dc Is Nothing Then Return Nothing
                        If TypeOf dc Is TabbedDocument AndAlso Not SerializeTabbedDocuments Then Return Nothing
                        keptDocuments.Remove(dc)
                        ' A window taken into the dock panel leaves its container's tab.
                        If dc._container IsNot Nothing Then
                            dc._container.HideDockControlTab(dc)
                            dc._container = Nothing
                        End If
                        dc.MarkShown()
                        Return dc
                    End Function)
            End Using
            For Each dc In keptDocuments
                dc.DockHandler.Show(_dockPanel, DockState.Document)
            Next
        End If

        Dim documents As Xml.Linq.XElement = root.Element("Documents")
        If documents IsNot Nothing AndAlso SerializeTabbedDocuments AndAlso _dockPanel Is Nothing Then
            Dim selected As DockControl = Nothing
            For Each window As Xml.Linq.XElement In documents.Elements("Window")
                Dim dc As DockControl = find(window.Attribute("Key").Value)
                If dc Is Nothing Then Continue For
                dc.Open(False)
                If CBool(window.Attribute("Selected").Value) Then selected = dc
            Next
            If selected IsNot Nothing Then selected.Activate()
        End If
    End Sub

    Public Event DockControlRemoved As EventHandler(Of DockControlEventArgs)

    Public Event DockControlActivated As EventHandler(Of DockControlEventArgs)

    Public Event ActiveTabbedDocumentChanged As EventHandler

    Public Event DockControlClosing As EventHandler(Of DockControlClosingEventArgs)

    Public Event ShowControlContextMenu As EventHandler(Of ShowControlContextMenuEventArgs)

    Public Property LayoutSystem

    Public Property ActiveTabbedDocument As TabbedDocument
        Get
            ' When a DockPanel exists it decides alone; active content that is not a
            ' TabbedDocument yields Nothing. Without focused content (Mono does not track it) the
            ' active document pane's content counts.
            If _dockPanel IsNot Nothing Then Return TryCast(If(_dockPanel.ActiveContent, If(_dockPanel.ActiveDocumentPane Is Nothing, Nothing, _dockPanel.ActiveDocumentPane.ActiveContent)), TabbedDocument)
            If _tabControl IsNot Nothing AndAlso _tabControl.SelectedTab IsNot Nothing Then
                Return TryCast(_tabControl.SelectedTab.Tag, TabbedDocument)
            End If
            Return Nothing
        End Get
        Set
            ' Nothing is ignored, so the active document cannot be cleared through this setter.
            If Value Is Nothing Then Return
            Value.Activate()
        End Set
    End Property
End Class
End Namespace
