Option Explicit On

Imports System.Windows.Forms
Imports Bridalio.Hardware
Imports Bridalio.Windows.Forms

Namespace Bridalio.Progstudio
Partial Public Class BxSystemProperties
    Inherits UserControl

    ''' <summary>
    ''' Raised only when a different node instance is assigned, and never by the constructors, which
    ''' set the field directly.
    ''' </summary>
    Event SelectedSystemChanged As EventHandler

    Private pSelectedSystem As Systemnode
    Public Property SelectedSystem() As Systemnode
        Get
            Return pSelectedSystem
        End Get
        Set(ByVal value As Systemnode)
            ' Reference comparison, so assigning the same node again raises no event; Nothing is
            ' accepted.
            If Not value Is pSelectedSystem Then
                pSelectedSystem = value
                RaiseEvent SelectedSystemChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        Dim page As New BxApplicationTab
        pSelectedSystem = New Systemnode(False, "System", "", BxMcs51ChipManufacturerList.GetInstance().Default8052, False)
        Dim sysOptions As New BxCompileSystemOptions(Me) With {.Dock = DockStyle.Fill}
        Dim pps As BxProgStudio = TryCast(TopLevelControl, BxProgStudio)

        BxPropertiesTabControl1.Pages(1).Ctrl.Controls.Add(sysOptions)
        BxPropertiesTabControl1.Pages(2).Ctrl.Controls.Add(page)

        Dim sysOptionsPage As New BxSystemTabPage With {.TheSystem = pSelectedSystem, .Dock = DockStyle.Fill}
        sysOptionsPage.BxChipSelection1.SelectedChip = pSelectedSystem.Chip
        BxPropertiesTabControl1.Pages(0).AddPageControl(sysOptionsPage)
    End Sub

    ''' <summary>
    ''' aSystem must not be Nothing, because its Chip is read directly.
    ''' </summary>
    Public Sub New(ByVal aSystem As Systemnode)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie eine beliebige Initialisierung nach dem InitializeComponent()-Aufruf hinzu.
        pSelectedSystem = aSystem
        ' Setting TheSystem here also fills the name textbox from the node.
        Dim sysOptionsPage As New BxSystemTabPage With {.TheSystem = aSystem, .Dock = DockStyle.Fill}
        sysOptionsPage.BxChipSelection1.SelectedChip = aSystem.Chip
        BxPropertiesTabControl1.Pages(0).AddPageControl(sysOptionsPage)

        Dim page As New BxApplicationTab
        Dim pps As BxProgStudio = TryCast(TopLevelControl, BxProgStudio)
        BxPropertiesTabControl1.Pages(3).Ctrl.Controls.Add(page)

        Dim sysOptions As New BxCompileSystemOptions(Me) With {.Dock = DockStyle.Fill}

        BxPropertiesTabControl1.Pages(1).Ctrl.Controls.Add(sysOptions)
        ' Outside GodMode the last page, which holds the application tab, is removed, so that page
        ' must stay last in the designer order.
        If Not Global.Bridalio.Software.Settings.ProgStudio.Environment.GodMode Then BxPropertiesTabControl1.Pages.RemoveAt(BxPropertiesTabControl1.Pages.Count - 1)

    End Sub

End Class
End Namespace
