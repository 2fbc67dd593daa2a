Imports Bridalio.Windows.Forms.DatabaseControls
Imports Bridalio.Database
Imports System.Linq
Imports TD.SandDock

Namespace SettingEditor
Public Class BxSettingsItemEditor
    Inherits Bridalio.Windows.Forms.DatabaseControls.DbDataEditor
#Region " private members "
    ''' <summary>
    ''' The active editor is the first control in PanelTypeEditor, or Nothing if the panel is empty
    ''' or that control is no ITypeEditor.
    ''' </summary>
    Private Property Editor() As ITypeEditor
        Get
            Dim ret As ITypeEditor = Nothing
            If PanelTypeEditor.Controls.Count > 0 Then
                ret = TryCast(PanelTypeEditor.Controls(0), ITypeEditor)
            End If
            Return ret
        End Get
        Set(ByVal value As ITypeEditor)
            ' Setting the same editor again is skipped, so the current value is not read back and
            ' reloaded.
            If Editor Is value Then Exit Property

            Dim oldData As String = Nothing

            If Editor IsNot Nothing Then
                oldData = Editor.GetEditData()
                ' Unhooking before the panel is cleared stops the discarded editor from marking
                ' the document modified.
                RemoveHandler Editor.ChangedProperty, AddressOf NotifyModification
            End If

            PanelTypeEditor.SuspendLayout()
            PanelTypeEditor.Controls.Clear()

            Dim c As Control = TryCast(value, Control)

            If c IsNot Nothing Then
                c.Dock = DockStyle.Fill
                PanelTypeEditor.Controls.Add(c)
                ' The old editor's value is passed to the new one, so switching the data type
                ' keeps the entered default when the new editor can load it.
                If oldData IsNot Nothing Then
                    Editor.LoadEditData(oldData)
                End If
                ' This must come after the control is added, because Editor reads the first child
                ' of PanelTypeEditor.
                AddHandler Editor.ChangedProperty, AddressOf NotifyModification
            End If
            PanelTypeEditor.ResumeLayout()
        End Set
    End Property
#End Region
#Region " ctor "
    Public Sub New(ByVal tabbedDocument As TD.SandDock.TabbedDocument)

        MyBase.New(DataBaseEnum.SettingsDB, "Settings", "SettingID", True, tabbedDocument)

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        ComboBoxType.ValueMember = "id"
        ComboBoxType.DataSource = mDb.GetDataTable("SELECT * FROM SettingsType")
        ComboBoxType.DisplayMember = "Name"
        ComboBoxKind.DataSource = mDb.GetDataTable("SELECT * FROM SettingsKind")
        ComboBoxKind.ValueMember = "id"
        ComboBoxKind.DisplayMember = "Name"
        ListBoxProjects.DataSource = mDb.GetDataTable("SELECT * FROM Products")
        ListBoxProjects.ValueMember = "ProductID"
        ListBoxProjects.DisplayMember = "Name"
    End Sub
#End Region
#Region " private methods "
    Private Sub AddModifiedChangedEventhandler()
        AddHandler ComboBoxKind.SelectedIndexChanged, AddressOf NotifyModification
        AddHandler ListBoxProjects.SelectedIndexChanged, AddressOf NotifyModification
        AddHandler TextBoxName.TextChanged, AddressOf NotifyModification
        AddHandler ComboBoxType.SelectedIndexChanged, AddressOf NotifyModification
        AddHandler Editor.ChangedProperty, AddressOf NotifyModification
    End Sub
#End Region
#Region "protected overrides"
    Protected Overrides Function ValidateLegacy() As Boolean
        Return Editor IsNot Nothing AndAlso Not String.IsNullOrEmpty(TextBoxName.Text)
    End Function
    Protected Overrides Sub ShowNewDataControlLegacy()
        TextBoxName.Text = DocumentName
        TextBoxName.SelectAll()
        ChoosenEditorChanged(Me, EventArgs.Empty)
        AddModifiedChangedEventhandler()
    End Sub
    Protected Overrides Sub ShowDataIdInControlLegacy()
        Dim dt As DataTable = mDb.GetDataTable(String.Format("SELECT * FROM Settings WHERE SettingID = {0}", DataID))
        If dt.Rows.Count > 0 Then
            ComboBoxKind.SelectedValue = dt.Rows(0)("KindID")
            ComboBoxType.SelectedValue = dt.Rows(0)("TypeID")
            Editor = TypeEditorFactory.CreateTypeEditor(CInt(dt.Rows(0)("TypeID")))
            TextBoxName.Text = CStr(dt.Rows(0)("Name"))
            ' Choosing the first type lets the type change handler create an editor before the
            ' default value is loaded.
            If Editor Is Nothing Then ComboBoxType.SelectedIndex = 0
            Editor.LoadEditData(CStr(dt.Rows(0)("DefaultValue")))
            dt.Clear()
            dt.Dispose()
            SetDocumentName(TextBoxName.Text)

            dt = mDb.GetDataTable(String.Format("SELECT * FROM ProductSettings WHERE SettingID = {0}", DataID))
            ListBoxProjects.SelectedItems.Clear()
            For tnr As Integer = 0 To dt.Rows.Count - 1
                Dim id As Integer = CInt(dt.Rows(tnr)("ProductID"))
                For lnr As Integer = 0 To ListBoxProjects.Items.Count - 1
                    Dim d As DataRowView = TryCast(ListBoxProjects.Items(lnr), DataRowView)
                    If CInt(d("ProductID")) = id Then ListBoxProjects.SelectedIndices.Add(lnr)
                Next
            Next
            dt.Dispose()
            ' Change handlers are attached only after loading, so filling the controls does not
            ' mark the document modified.
            AddModifiedChangedEventhandler()
        End If
    End Sub
    Protected Overrides Function SaveToDbLegacy() As Boolean
        ' The setting must be written first, because a new record only gets its DataID here and
        ' the product links need it.
        InsertOrUpdateSetting()
        InsertOrUpdateProductInfo()
        Editor.Modified = False
        Return True
    End Function
#End Region
#Region " private methods "
    Private Sub InsertOrUpdateSetting()
        Dim replUpd As ReplaceCommand = mDb.GetReplaceCommand("Settings")
        If DataID <> -1 Then replUpd.Items.Add("SettingID", DataID)
        replUpd.Items.Add("Name", TextBoxName.Text)
        replUpd.Items.Add("FolderID", FolderID)
        replUpd.Items.Add("TypeID", ComboBoxType.SelectedValue)
        replUpd.Items.Add("KindID", ComboBoxKind.SelectedValue)
        replUpd.Items.Add("DefaultValue", Editor.GetEditData)
        replUpd.Execute()
        ' For a new record, the ID is taken as the highest SettingID after the insert.
        If DataID = -1 Then SetDataID(mDb.GetDataInteger("SELECT SettingID FROM Settings ORDER BY SettingID DESC", True))
        SetDocumentName(TextBoxName.Text)
    End Sub
    Private Sub InsertOrUpdateProductInfo()
        Dim delUpd As DeleteCommand = mDb.GetDeleteCommand("ProductSettings")
        ' All product links of this setting are deleted and rebuilt from the current selection, so
        ' an empty selection leaves none.
        delUpd.SqlWhere.Add(String.Format("SettingID = {0}", DataID))
        delUpd.Execute()

        Dim audipro As InsertCommand = mDb.GetInsertCommand("ProductSettings")
        audipro.Items.Add("SettingID", DataID)
        ' The ProductID slot is added once and only its value changes for each selected product.
        audipro.Items.Add("ProductID", Nothing)

        For Each id As Integer In ListBoxProjects.SelectedIndices
            Dim row As DataRowView = TryCast(ListBoxProjects.Items(id), DataRowView)
            If row IsNot Nothing Then
                audipro.Items("ProductID") = row.Row("ProductID")
                audipro.Execute()
            End If
        Next
    End Sub
    Private Sub ChoosenEditorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxType.SelectedIndexChanged
        Editor = TypeEditorFactory.CreateTypeEditor(CInt(ComboBoxType.SelectedValue))
    End Sub
    Private Sub NotifyModification(ByVal sender As Object, ByVal e As System.EventArgs)
        Modified = True
    End Sub
#End Region
End Class
End Namespace
