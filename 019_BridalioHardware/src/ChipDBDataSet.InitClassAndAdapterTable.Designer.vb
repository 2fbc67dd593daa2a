Option Strict Off
Option Explicit On

Partial Public Class ChipDBDataSet
    Inherits Global.System.Data.DataSet

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Sub InitClass()
        Me.DataSetName = "ChipDBDataSet"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/ChipDBDataSet.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableAdapter = New AdapterDataTable()
        MyBase.Tables.Add(Me.tableAdapter)
        Me.tableChip = New ChipDataTable()
        MyBase.Tables.Add(Me.tableChip)
        Me.tableChipMethod = New ChipMethodDataTable()
        MyBase.Tables.Add(Me.tableChipMethod)
        Me.tableChipVariant = New ChipVariantDataTable()
        MyBase.Tables.Add(Me.tableChipVariant)
        Me.tableChipVariantList = New ChipVariantListDataTable()
        MyBase.Tables.Add(Me.tableChipVariantList)
        Me.tableDCSettings = New DCSettingsDataTable()
        MyBase.Tables.Add(Me.tableDCSettings)
        Me.tableManufacturer = New ManufacturerDataTable()
        MyBase.Tables.Add(Me.tableManufacturer)
        Me.tableModeBit = New ModeBitDataTable()
        MyBase.Tables.Add(Me.tableModeBit)
        Me.tableModeBits = New ModeBitsDataTable()
        MyBase.Tables.Add(Me.tableModeBits)
        Me.tablePackage = New PackageDataTable()
        MyBase.Tables.Add(Me.tablePackage)
        Me.tablePinConnect = New PinConnectDataTable()
        MyBase.Tables.Add(Me.tablePinConnect)
        Me.tablePinConnection = New PinConnectionDataTable()
        MyBase.Tables.Add(Me.tablePinConnection)
        Me.tablePinMode = New PinModeDataTable()
        MyBase.Tables.Add(Me.tablePinMode)
        Me.tableProgrammer = New ProgrammerDataTable()
        MyBase.Tables.Add(Me.tableProgrammer)
        Me.tableProgSupport = New ProgSupportDataTable()
        MyBase.Tables.Add(Me.tableProgSupport)
        Me.tableSeqStep = New SeqStepDataTable()
        MyBase.Tables.Add(Me.tableSeqStep)
        Me.tableSequence = New SequenceDataTable()
        MyBase.Tables.Add(Me.tableSequence)
        Me.tableSignature = New SignatureDataTable()
        MyBase.Tables.Add(Me.tableSignature)
        Me.tableSupportState = New SupportStateDataTable()
        MyBase.Tables.Add(Me.tableSupportState)
        Me.tableTechnology = New TechnologyDataTable()
        MyBase.Tables.Add(Me.tableTechnology)
        Me.relationManufacturerChip = New Global.System.Data.DataRelation("ManufacturerChip", New Global.System.Data.DataColumn() {Me.tableManufacturer.ManufacturerIDColumn}, New Global.System.Data.DataColumn() {Me.tableChip.ManufacturerIDColumn}, False)
        Me.Relations.Add(Me.relationManufacturerChip)
        Me.relationTechnologyChip = New Global.System.Data.DataRelation("TechnologyChip", New Global.System.Data.DataColumn() {Me.tableTechnology.TechnologyIDColumn}, New Global.System.Data.DataColumn() {Me.tableChip.TechnologyIDColumn}, False)
        Me.Relations.Add(Me.relationTechnologyChip)
        Me.relationModeBitsProgramChip = New Global.System.Data.DataRelation("ModeBitsProgramChip", New Global.System.Data.DataColumn() {Me.tableModeBits.ModeBitsIDColumn}, New Global.System.Data.DataColumn() {Me.tableChipMethod.ModeBitsIDColumn}, False)
        Me.Relations.Add(Me.relationModeBitsProgramChip)
        Me.relationSequenceProgramChip = New Global.System.Data.DataRelation("SequenceProgramChip", New Global.System.Data.DataColumn() {Me.tableSequence.SequenceIDColumn}, New Global.System.Data.DataColumn() {Me.tableChipMethod.SequenceIDColumn}, False)
        Me.Relations.Add(Me.relationSequenceProgramChip)
        Me.relationChipChipVariant = New Global.System.Data.DataRelation("ChipChipVariant", New Global.System.Data.DataColumn() {Me.tableChip.ChipIDColumn}, New Global.System.Data.DataColumn() {Me.tableChipVariant.ChipIDColumn}, False)
        Me.Relations.Add(Me.relationChipChipVariant)
        Me.relationDCSettingsChipVariant = New Global.System.Data.DataRelation("DCSettingsChipVariant", New Global.System.Data.DataColumn() {Me.tableDCSettings.DCSettingsIDColumn}, New Global.System.Data.DataColumn() {Me.tableChipVariant.DCSettingsIDColumn}, False)
        Me.Relations.Add(Me.relationDCSettingsChipVariant)
        Me.relationPackageChipVariant = New Global.System.Data.DataRelation("PackageChipVariant", New Global.System.Data.DataColumn() {Me.tablePackage.PackageIDColumn}, New Global.System.Data.DataColumn() {Me.tableChipVariant.PackageIDColumn}, False)
        Me.Relations.Add(Me.relationPackageChipVariant)
        Me.relationPinConnectionChipVariant = New Global.System.Data.DataRelation("PinConnectionChipVariant", New Global.System.Data.DataColumn() {Me.tablePinConnection.PinConnectIDColumn}, New Global.System.Data.DataColumn() {Me.tableChipVariant.PinConnectIDColumn}, False)
        Me.Relations.Add(Me.relationPinConnectionChipVariant)
        Me.relationChipVariantChipVariantList = New Global.System.Data.DataRelation("ChipVariantChipVariantList", New Global.System.Data.DataColumn() {Me.tableChipVariant.ChipVariantIDColumn}, New Global.System.Data.DataColumn() {Me.tableChipVariantList.ChipVariantIDColumn}, False)
        Me.Relations.Add(Me.relationChipVariantChipVariantList)
        Me.relationModeBitsModeBit = New Global.System.Data.DataRelation("ModeBitsModeBit", New Global.System.Data.DataColumn() {Me.tableModeBits.ModeBitsIDColumn}, New Global.System.Data.DataColumn() {Me.tableModeBit.ModeBitsIDColumn}, False)
        Me.Relations.Add(Me.relationModeBitsModeBit)
        Me.relationPinConnectionPinConnect = New Global.System.Data.DataRelation("PinConnectionPinConnect", New Global.System.Data.DataColumn() {Me.tablePinConnection.PinConnectIDColumn}, New Global.System.Data.DataColumn() {Me.tablePinConnect.PinConnectIDColumn}, False)
        Me.Relations.Add(Me.relationPinConnectionPinConnect)
        Me.relationPinConPinConnect = New Global.System.Data.DataRelation("PinConPinConnect", New Global.System.Data.DataColumn() {Me.tablePinMode.PinModeIDColumn}, New Global.System.Data.DataColumn() {Me.tablePinConnect.PinModeIDColumn}, False)
        Me.Relations.Add(Me.relationPinConPinConnect)
        Me.relationAdapterProgSupport = New Global.System.Data.DataRelation("AdapterProgSupport", New Global.System.Data.DataColumn() {Me.tableAdapter.AdapterIDColumn}, New Global.System.Data.DataColumn() {Me.tableProgSupport.AdapterIDColumn}, False)
        Me.Relations.Add(Me.relationAdapterProgSupport)
        Me.relationChipVariantProgSupport = New Global.System.Data.DataRelation("ChipVariantProgSupport", New Global.System.Data.DataColumn() {Me.tableChipVariant.ChipVariantIDColumn}, New Global.System.Data.DataColumn() {Me.tableProgSupport.ChipVariantIDColumn}, False)
        Me.Relations.Add(Me.relationChipVariantProgSupport)
        Me.relationProgrammerProgSupport = New Global.System.Data.DataRelation("ProgrammerProgSupport", New Global.System.Data.DataColumn() {Me.tableProgrammer.ProgrammerIDColumn}, New Global.System.Data.DataColumn() {Me.tableProgSupport.ProgrammerIDColumn}, False)
        Me.Relations.Add(Me.relationProgrammerProgSupport)
        Me.relationSupportStateProgSupport = New Global.System.Data.DataRelation("SupportStateProgSupport", New Global.System.Data.DataColumn() {Me.tableSupportState.SupportStateIDColumn}, New Global.System.Data.DataColumn() {Me.tableProgSupport.SupportStateIDColumn}, False)
        Me.Relations.Add(Me.relationSupportStateProgSupport)
        Me.relationSequenceSeqStep = New Global.System.Data.DataRelation("SequenceSeqStep", New Global.System.Data.DataColumn() {Me.tableSequence.SequenceIDColumn}, New Global.System.Data.DataColumn() {Me.tableSeqStep.SequenceIDColumn}, False)
        Me.Relations.Add(Me.relationSequenceSeqStep)
        Me.relationChipVariantSignature = New Global.System.Data.DataRelation("ChipVariantSignature", New Global.System.Data.DataColumn() {Me.tableChipVariant.ChipVariantIDColumn}, New Global.System.Data.DataColumn() {Me.tableSignature.ChipVariantIDColumn}, False)
        Me.Relations.Add(Me.relationChipVariantSignature)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializeAdapter() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializeChip() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializeChipMethod() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializeChipVariant() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializeChipVariantList() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializeDCSettings() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializeManufacturer() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializeModeBit() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializeModeBits() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializePackage() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializePinConnect() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializePinConnection() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializePinMode() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializeProgrammer() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializeProgSupport() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializeSeqStep() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializeSequence() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializeSignature() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializeSupportState() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Function ShouldSerializeTechnology() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove Then
            Me.InitVars()
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As ChipDBDataSet = New ChipDBDataSet()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>
    <Global.System.Serializable(), Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
    Partial Public Class AdapterDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable

        Private columnAdapterID As Global.System.Data.DataColumn

        Private columnName As Global.System.Data.DataColumn

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
            Me.TableName = "Adapter"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property AdapterIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAdapterID
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnName
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Default ReadOnly Property Item(ByVal index As Integer) As AdapterRow
            Get
                Return CType(Me.Rows(index), AdapterRow)
            End Get
        End Property

        Public Event AdapterRowChanging As AdapterRowChangeEventHandler

        Public Event AdapterRowChanged As AdapterRowChangeEventHandler

        Public Event AdapterRowDeleting As AdapterRowChangeEventHandler

        Public Event AdapterRowDeleted As AdapterRowChangeEventHandler

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overloads Sub AddAdapterRow(ByVal row As AdapterRow)
            Me.Rows.Add(row)
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overloads Function AddAdapterRow(ByVal Name As String) As AdapterRow
            Dim rowAdapterRow As AdapterRow = CType(Me.NewRow, AdapterRow)
            rowAdapterRow.ItemArray = New Object() {Nothing, Name}
            Me.Rows.Add(rowAdapterRow)
            Return rowAdapterRow
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function FindByAdapterID(ByVal AdapterID As Integer) As AdapterRow
            Return CType(Me.Rows.Find(New Object() {AdapterID}), AdapterRow)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As AdapterDataTable = CType(MyBase.Clone, AdapterDataTable)
            cln.InitVars()
            Return cln
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New AdapterDataTable
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub InitVars()
            Me.columnAdapterID = MyBase.Columns("AdapterID")
            Me.columnName = MyBase.Columns("Name")
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub InitClass()
            Me.columnAdapterID = New Global.System.Data.DataColumn("AdapterID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAdapterID)
            Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnName)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnAdapterID}, True))
            Me.columnAdapterID.AutoIncrement = True
            Me.columnAdapterID.AllowDBNull = False
            Me.columnAdapterID.Unique = True
            Me.columnName.MaxLength = 50
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function NewAdapterRow() As AdapterRow
            Return CType(Me.NewRow, AdapterRow)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New AdapterRow(builder)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(AdapterRow)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.AdapterRowChangedEvent) Is Nothing) Then
                RaiseEvent AdapterRowChanged(Me, New AdapterRowChangeEvent(CType(e.Row, AdapterRow), e.Action))
            End If
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.AdapterRowChangingEvent) Is Nothing) Then
                RaiseEvent AdapterRowChanging(Me, New AdapterRowChangeEvent(CType(e.Row, AdapterRow), e.Action))
            End If
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.AdapterRowDeletedEvent) Is Nothing) Then
                RaiseEvent AdapterRowDeleted(Me, New AdapterRowChangeEvent(CType(e.Row, AdapterRow), e.Action))
            End If
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.AdapterRowDeletingEvent) Is Nothing) Then
                RaiseEvent AdapterRowDeleting(Me, New AdapterRowChangeEvent(CType(e.Row, AdapterRow), e.Action))
            End If
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub RemoveAdapterRow(ByVal row As AdapterRow)
            Me.Rows.Remove(row)
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As ChipDBDataSet = New ChipDBDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "AdapterDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
    End Class

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>
    <Global.System.Serializable(), Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
    Partial Public Class ChipDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable

        Private columnChipID As Global.System.Data.DataColumn

        Private columnManufacturerID As Global.System.Data.DataColumn

        Private columnTechnologyID As Global.System.Data.DataColumn

        Private columnNamePreToken As Global.System.Data.DataColumn

        Private columnName As Global.System.Data.DataColumn

        Private columnBytes As Global.System.Data.DataColumn

        Private columnStartAddress As Global.System.Data.DataColumn

        Private columnReadSigID As Global.System.Data.DataColumn

        Private columnReadChipID As Global.System.Data.DataColumn

        Private columnProgramChipID As Global.System.Data.DataColumn

        Private columnEraseChipID As Global.System.Data.DataColumn

        Private columnProtectChipID As Global.System.Data.DataColumn

        Private columnUnprotectChipID As Global.System.Data.DataColumn

        Private columnCommentsIntern As Global.System.Data.DataColumn

        Private columnCommentsUser As Global.System.Data.DataColumn

        Private columnBitsPerAddress As Global.System.Data.DataColumn

        Private columnUcpFirmwareFile As Global.System.Data.DataColumn

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
            Me.TableName = "Chip"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

    End Class

End Class
