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
            container.Controls.Add(_dockPanel)
            _dockPanel.SendToBack()
        End Set
    End Property

    Public Property OwnerForm As Form
    Public Property Renderer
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
        Dim list = New List(Of DockControl)()
        If _dockPanel IsNot Nothing Then
            ' Only TabbedDocument instances are returned. DockPanel contents come first, then tab
            ' pages in tab order.
            For Each c In _dockPanel.Contents
                Dim td = TryCast(c, TabbedDocument)
                If td IsNot Nothing Then list.Add(td)
            Next
        End If
        If _tabControl IsNot Nothing Then
            For Each tp As TabPage In _tabControl.TabPages
                Dim dc = TryCast(tp.Tag, TabbedDocument)
                If dc IsNot Nothing Then list.Add(dc)
            Next
        End If
        Return list.ToArray
    End Function

    Public Event DockControlRemoved As EventHandler(Of DockControlEventArgs)

    Public Event DockControlActivated As EventHandler(Of DockControlEventArgs)

    Public Event ActiveTabbedDocumentChanged As EventHandler

    Public Event DockControlClosing As EventHandler(Of DockControlClosingEventArgs)

    Public Event ShowControlContextMenu As EventHandler(Of ShowControlContextMenuEventArgs)

    Public Property LayoutSystem

    Public Property ActiveTabbedDocument As TabbedDocument
        Get
            ' When a DockPanel exists it decides alone; active content that is not a
            ' TabbedDocument yields Nothing.
            If _dockPanel IsNot Nothing Then Return TryCast(_dockPanel.ActiveContent, TabbedDocument)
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
