Imports Bridalio.Shared.BxTypes

''' <summary>
''' The engine maps panel: searches the active document of the hex data control for engine maps
''' (in the word lengths and orders chosen) and lists what it found; choosing a map shows it in
''' the document (selected, and as the 3D chart's map).
''' </summary>
Public Class BxEngineTunerControl
    Inherits UserControl

    Private ReadOnly mToolBar As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
    Private ReadOnly mSearchButton As New ToolStripButton("Search maps") With {.DisplayStyle = ToolStripItemDisplayStyle.Text}
    Private ReadOnly m8Bit As New ToolStripButton("8 bit") With {.CheckOnClick = True, .Checked = True, .DisplayStyle = ToolStripItemDisplayStyle.Text}
    Private ReadOnly m16BitLH As New ToolStripButton("16 bit LH") With {.CheckOnClick = True, .Checked = True, .DisplayStyle = ToolStripItemDisplayStyle.Text}
    Private ReadOnly m16BitHL As New ToolStripButton("16 bit HL") With {.CheckOnClick = True, .Checked = True, .DisplayStyle = ToolStripItemDisplayStyle.Text}
    Private ReadOnly mMaps As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .HideSelection = False, .MultiSelect = False}
    Private mFoundMaps As New List(Of BxEngineMap)

    Public Sub New()
        mToolBar.Items.AddRange(New ToolStripItem() {mSearchButton, New ToolStripSeparator(), m8Bit, m16BitLH, m16BitHL})
        mMaps.Columns.Add("Map", 90)
        mMaps.Columns.Add("Address", 70)
        mMaps.Columns.Add("Size", 50)
        mMaps.Columns.Add("Type", 70)
        mMaps.Columns.Add("Probability", 70)
        Controls.Add(mMaps)
        Controls.Add(mToolBar)
        AddHandler mSearchButton.Click, Sub() SearchMaps()
        AddHandler mMaps.SelectedIndexChanged, AddressOf MapChosen
    End Sub

    ''' <summary>The hex data control whose active document is searched.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Editor As BxHexDataControl

    ''' <summary>The search settings; the word lengths and orders follow the tool bar's buttons.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property SearchSettings As New BxEngineTunerControlSettings

    ''' <summary>The maps of the last search.</summary>
    Public ReadOnly Property FoundMaps As IList(Of BxEngineMap)
        Get
            Return mFoundMaps.AsReadOnly()
        End Get
    End Property

    ''' <summary>Searches the active document of the editor and lists the maps found.</summary>
    Public Sub SearchMaps()
        Dim data As Byte() = If(Editor Is Nothing, Nothing, Editor.GetActiveDocumentData())
        If data Is Nothing Then Return
        SearchSettings.SearchFor8BitMaps = m8Bit.Checked
        SearchSettings.SearchFor16BitLHMaps = m16BitLH.Checked
        SearchSettings.SearchFor16BitHLMaps = m16BitHL.Checked
        Cursor = Cursors.WaitCursor
        Try
            mFoundMaps = New BxEngineMapSearch().Search(data, SearchSettings)
        Finally
            Cursor = Cursors.Default
        End Try
        ShowMaps()
    End Sub

    Private Sub ShowMaps()
        mMaps.BeginUpdate()
        mMaps.Items.Clear()
        For Each map In mFoundMaps
            Dim item = mMaps.Items.Add(map.Name)
            item.SubItems.Add((map.MapStartWordAddress * BxEngineMapSearch.BytesPerWordOfMapType(map.MapType)).ToString("X"))
            item.SubItems.Add(map.XAxisDimension & "x" & map.YAxisDimension)
            item.SubItems.Add(BxEngineMapSearch.MapTypeName(map.MapType))
            item.SubItems.Add(map.ProbabilityTotal.ToString())
            item.Tag = map
        Next
        mMaps.EndUpdate()
    End Sub

    Private Sub MapChosen(sender As Object, e As EventArgs)
        If mMaps.SelectedItems.Count = 0 OrElse Editor Is Nothing Then Return
        Editor.ShowEngineMap(TryCast(mMaps.SelectedItems(0).Tag, BxEngineMap))
    End Sub

End Class

''' <summary>
''' The edit panel of the hex data control: its side panels on three pages, the file panel (new,
''' open, import, compare, save), the data view (range, size, checksum and the selection) and the
''' programmer panel (programmer, chip, options, serial numbers, chip jobs).
''' </summary>
Public Class BxHexDataEdit
    Inherits UserControl

    Private ReadOnly mPages As New TabControl With {.Dock = DockStyle.Fill}
    Private mEditor As BxHexDataControl

    Public Sub New()
        AddPage("File", FilePanel)
        AddPage("Data", DataView)
        AddPage("Programmer", ProgrammerPanel)
        Controls.Add(mPages)
        AddHandler DataView.SelectionStartChanged, AddressOf DataViewSelectionChanged
        AddHandler DataView.SelectionEndChanged, AddressOf DataViewSelectionChanged
    End Sub

    Private Sub AddPage(title As String, panel As Control)
        Dim page As New TabPage(title) With {.AutoScroll = True}
        panel.Location = Point.Empty
        page.Controls.Add(panel)
        mPages.TabPages.Add(page)
    End Sub

    Public ReadOnly Property FilePanel As New BxHexDataFile
    Public ReadOnly Property DataView As New BxHexDataView
    Public ReadOnly Property ProgrammerPanel As New BxHexDataProgrammer

    ''' <summary>The hex data control the panels work on.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Editor As BxHexDataControl
        Get
            Return mEditor
        End Get
        Set(value As BxHexDataControl)
            mEditor = value
            FilePanel.Editor = value
            ProgrammerPanel.Editor = value
            If value IsNot Nothing Then value.UpdateDataView()
        End Set
    End Property

    ''' <summary>A range typed into the data view selects those words in the active document.</summary>
    Private Sub DataViewSelectionChanged(sender As Object, e As EventArgs)
        If mEditor IsNot Nothing Then mEditor.SelectRange(DataView.SelectionStart, DataView.SelectionEnd)
    End Sub

End Class

Partial Public Class BxHexDataControl

    Private _engineTunerControl As BxEngineTunerControl

    ''' <summary>The engine maps panel shown beside the control; it searches this control's documents.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property EngineTunerControl As BxEngineTunerControl
        Get
            Return _engineTunerControl
        End Get
        Set(value As BxEngineTunerControl)
            _engineTunerControl = value
            If value IsNot Nothing Then value.Editor = Me
        End Set
    End Property

    Private _dataEditControl As BxHexDataEdit

    ''' <summary>The edit panel shown beside the control; it works on this control.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property DataEditControl As BxHexDataEdit
        Get
            Return _dataEditControl
        End Get
        Set(value As BxHexDataEdit)
            _dataEditControl = value
            If value IsNot Nothing Then value.Editor = Me
        End Set
    End Property

End Class
