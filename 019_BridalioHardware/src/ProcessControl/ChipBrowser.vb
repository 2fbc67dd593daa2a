Imports Bridalio.Database
Imports Bridalio.Localizer

''' <summary>
''' The chips of the chip database as a tree: manufacturers with their chip variants. With a
''' programmer ID only the variants that programmer supports (ProgSupport in a usable support state)
''' are shown; a filter text keeps the variants one of whose names contains it.
''' </summary>
Public Class ChipTreeView
    Inherits TreeView

    ''' <summary>Whether filling the tree shows the wait cursor.</summary>
    Public Shared Property ShowWaitCursor As Boolean

    Public Sub New()
        HideSelection = False
        FullRowSelect = True
    End Sub

    ''' <summary>Fills the tree; programmerID -1 shows every chip variant.</summary>
    Public Sub Fill(programmerID As Integer, filter As String)
        Dim previous As Cursor = Cursor.Current
        If ShowWaitCursor Then Cursor.Current = Cursors.WaitCursor
        BeginUpdate()
        Try
            Nodes.Clear()
            Dim sql As String =
                "SELECT v.ChipVariantID, v.Name AS VariantName, COALESCE(m.Name, '') AS Manufacturer, " &
                "(SELECT group_concat(l.Name, ', ') FROM ChipVariantList l WHERE l.ChipVariantID = v.ChipVariantID) AS Names " &
                "FROM ChipVariant v JOIN Chip c ON c.ChipID = v.ChipID LEFT JOIN Manufacturer m ON m.ManufacturerID = c.ManufacturerID "
            Dim table As DataTable
            If programmerID >= 0 Then
                sql &= "WHERE EXISTS (SELECT 1 FROM ProgSupport ps JOIN SupportState s ON s.SupportStateID = ps.SupportStateID " &
                       "WHERE ps.ChipVariantID = v.ChipVariantID AND ps.ProgrammerID = @p0 AND s.Usable <> 0) ORDER BY Manufacturer, VariantName"
                table = DBAccess.GetInstance(DataBaseEnum.ChipDB).GetDataTable(sql, programmerID)
            Else
                sql &= "ORDER BY Manufacturer, VariantName"
                table = DBAccess.GetInstance(DataBaseEnum.ChipDB).GetDataTable(sql)
            End If
            For Each row As DataRow In table.Rows
                Dim names As String = If(IsDBNull(row("Names")), "", CStr(row("Names")))
                Dim variantName As String = CStr(row("VariantName"))
                If Not String.IsNullOrEmpty(filter) AndAlso
                   variantName.IndexOf(filter, StringComparison.OrdinalIgnoreCase) < 0 AndAlso
                   names.IndexOf(filter, StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
                Dim manufacturer As String = CStr(row("Manufacturer"))
                Dim manufacturerNode As TreeNode = Nothing
                For Each n As TreeNode In Nodes
                    If n.Text = manufacturer Then manufacturerNode = n
                Next
                If manufacturerNode Is Nothing Then manufacturerNode = Nodes.Add(manufacturer)
                Dim chipNode As TreeNode = manufacturerNode.Nodes.Add(variantName)
                chipNode.Tag = Convert.ToInt32(row("ChipVariantID"))
                chipNode.ToolTipText = names
            Next
            If Not String.IsNullOrEmpty(filter) Then ExpandAll()
        Finally
            EndUpdate()
            Cursor.Current = previous
        End Try
    End Sub

    ''' <summary>The chip variant of the selected node; -1 when a manufacturer or nothing is selected.</summary>
    Public ReadOnly Property SelectedChipVariantID As Integer
        Get
            If SelectedNode Is Nothing OrElse SelectedNode.Tag Is Nothing Then Return -1
            Return CInt(SelectedNode.Tag)
        End Get
    End Property

    ''' <summary>Selects the node of a chip variant; False when the tree does not show it.</summary>
    Public Function SelectChipVariant(chipVariantID As Integer) As Boolean
        For Each m As TreeNode In Nodes
            For Each c As TreeNode In m.Nodes
                If c.Tag IsNot Nothing AndAlso CInt(c.Tag) = chipVariantID Then
                    SelectedNode = c
                    Return True
                End If
            Next
        Next
        Return False
    End Function

End Class

''' <summary>
''' The dialog to choose a chip: a search box and the chip tree for the programmer in use. OK takes
''' the selected chip variant (ChipVariantID, ManufacturerAndChipName) and puts it into the list of
''' last used chips. One instance is shared (GetInstance).
''' </summary>
Public Class ChipBrowser
    Inherits Form

    Private Shared mInstance As ChipBrowser

    Private ReadOnly mSearch As New TextBox With {.Dock = DockStyle.Top}
    Private ReadOnly mTree As New ChipTreeView With {.Dock = DockStyle.Fill}
    Private ReadOnly mOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Enabled = False, .Width = 80}
    Private ReadOnly mCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Width = 80}
    Private mChipVariantID As Integer = -1
    Private mManufacturerAndChipName As String = ""

    Public Shared Function GetInstance() As ChipBrowser
        If mInstance Is Nothing OrElse mInstance.IsDisposed Then mInstance = New ChipBrowser()
        Return mInstance
    End Function

    Public Sub New()
        Text = StringProvider.Strings.Chip.Process.PleaseChooseAChip
        Size = New Size(420, 520)
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False
        MinimizeBox = False
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 34}
        buttons.Controls.Add(mCancel)
        buttons.Controls.Add(mOk)
        Controls.Add(mTree)
        Controls.Add(mSearch)
        Controls.Add(buttons)
        AcceptButton = mOk
        CancelButton = mCancel
        AddHandler mSearch.TextChanged, Sub() UpdateView()
        AddHandler mTree.AfterSelect, Sub() mOk.Enabled = mTree.SelectedChipVariantID >= 0
        AddHandler mTree.NodeMouseDoubleClick, Sub(s, e)
                                                   If mTree.SelectedChipVariantID >= 0 Then
                                                       DialogResult = DialogResult.OK
                                                   End If
                                               End Sub
    End Sub

    ''' <summary>The programmer whose chips are shown; -1 shows all.</summary>
    Public Property ShowChipsForProgrammerID As Integer = -1

    ''' <summary>The hardware version of that programmer (the chip database does not tell chips apart by it).</summary>
    Public Property ShowChipsForProgrammerHardwareVersion As String = ""

    ''' <summary>Fills the tree anew for the programmer and the search text.</summary>
    Public Sub UpdateView()
        mTree.Fill(ShowChipsForProgrammerID, mSearch.Text.Trim())
        If mChipVariantID >= 0 Then mTree.SelectChipVariant(mChipVariantID)
        mOk.Enabled = mTree.SelectedChipVariantID >= 0
    End Sub

    ''' <summary>The chip variant chosen with OK; -1 before.</summary>
    Public ReadOnly Property ChipVariantID As Integer
        Get
            Return mChipVariantID
        End Get
    End Property

    Public ReadOnly Property ManufacturerAndChipName As String
        Get
            Return mManufacturerAndChipName
        End Get
    End Property

    ''' <summary>Chooses a chip variant as the user would (used by auto identify and remote commands).</summary>
    Public Sub SelectChipVariant(chipVariantID As Integer)
        Dim chip As BxChipData = BxChipData.Load(chipVariantID)
        If chip Is Nothing Then Return
        mChipVariantID = chipVariantID
        mManufacturerAndChipName = chip.FullName
        LastUsed.LastUsedChips.GetInstance().SetIntoLastUsed(chipVariantID, mManufacturerAndChipName)
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If DialogResult = DialogResult.OK Then
            If mTree.SelectedChipVariantID < 0 Then
                e.Cancel = True
                Return
            End If
            SelectChipVariant(mTree.SelectedChipVariantID)
        End If
        MyBase.OnFormClosing(e)
    End Sub

    ''' <summary>The state for a screenshot: every chip shown, the first manufacturer opened and its first chip selected.</summary>
    Public Sub ScreenShotSetup()
        mSearch.Text = ""
        ShowChipsForProgrammerID = -1
        UpdateView()
        If mTree.Nodes.Count > 0 Then
            mTree.Nodes(0).Expand()
            If mTree.Nodes(0).Nodes.Count > 0 Then mTree.SelectedNode = mTree.Nodes(0).Nodes(0)
        End If
    End Sub

    ''' <summary>The state for a video recording: no search text, all chips, nothing chosen.</summary>
    Public Sub VideoSetup()
        mSearch.Text = ""
        ShowChipsForProgrammerID = -1
        mChipVariantID = -1
        mManufacturerAndChipName = ""
        UpdateView()
        mTree.CollapseAll()
    End Sub

End Class
