Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("ChipDBDataSet"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
Partial Public Class ChipDBDataSet
    Inherits Global.System.Data.DataSet
    
    Private tableAdapter As AdapterDataTable
    
    Private tableChip As ChipDataTable
    
    Private tableChipMethod As ChipMethodDataTable
    
    Private tableChipVariant As ChipVariantDataTable
    
    Private tableChipVariantList As ChipVariantListDataTable
    
    Private tableDCSettings As DCSettingsDataTable
    
    Private tableManufacturer As ManufacturerDataTable
    
    Private tableModeBit As ModeBitDataTable
    
    Private tableModeBits As ModeBitsDataTable
    
    Private tablePackage As PackageDataTable
    
    Private tablePinConnect As PinConnectDataTable
    
    Private tablePinConnection As PinConnectionDataTable
    
    Private tablePinMode As PinModeDataTable
    
    Private tableProgrammer As ProgrammerDataTable
    
    Private tableProgSupport As ProgSupportDataTable
    
    Private tableSeqStep As SeqStepDataTable
    
    Private tableSequence As SequenceDataTable
    
    Private tableSignature As SignatureDataTable
    
    Private tableSupportState As SupportStateDataTable
    
    Private tableTechnology As TechnologyDataTable
    
    Private relationManufacturerChip As Global.System.Data.DataRelation
    
    Private relationTechnologyChip As Global.System.Data.DataRelation
    
    Private relationModeBitsProgramChip As Global.System.Data.DataRelation
    
    Private relationSequenceProgramChip As Global.System.Data.DataRelation
    
    Private relationChipChipVariant As Global.System.Data.DataRelation
    
    Private relationDCSettingsChipVariant As Global.System.Data.DataRelation
    
    Private relationPackageChipVariant As Global.System.Data.DataRelation
    
    Private relationPinConnectionChipVariant As Global.System.Data.DataRelation
    
    Private relationChipVariantChipVariantList As Global.System.Data.DataRelation
    
    Private relationModeBitsModeBit As Global.System.Data.DataRelation
    
    Private relationPinConnectionPinConnect As Global.System.Data.DataRelation
    
    Private relationPinConPinConnect As Global.System.Data.DataRelation
    
    Private relationAdapterProgSupport As Global.System.Data.DataRelation
    
    Private relationChipVariantProgSupport As Global.System.Data.DataRelation
    
    Private relationProgrammerProgSupport As Global.System.Data.DataRelation
    
    Private relationSupportStateProgSupport As Global.System.Data.DataRelation
    
    Private relationSequenceSeqStep As Global.System.Data.DataRelation
    
    Private relationChipVariantSignature As Global.System.Data.DataRelation
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("Adapter")) Is Nothing) Then
                MyBase.Tables.Add(New AdapterDataTable(ds.Tables("Adapter")))
            End If
            If (Not (ds.Tables("Chip")) Is Nothing) Then
                MyBase.Tables.Add(New ChipDataTable(ds.Tables("Chip")))
            End If
            If (Not (ds.Tables("ChipMethod")) Is Nothing) Then
                MyBase.Tables.Add(New ChipMethodDataTable(ds.Tables("ChipMethod")))
            End If
            If (Not (ds.Tables("ChipVariant")) Is Nothing) Then
                MyBase.Tables.Add(New ChipVariantDataTable(ds.Tables("ChipVariant")))
            End If
            If (Not (ds.Tables("ChipVariantList")) Is Nothing) Then
                MyBase.Tables.Add(New ChipVariantListDataTable(ds.Tables("ChipVariantList")))
            End If
            If (Not (ds.Tables("DCSettings")) Is Nothing) Then
                MyBase.Tables.Add(New DCSettingsDataTable(ds.Tables("DCSettings")))
            End If
            If (Not (ds.Tables("Manufacturer")) Is Nothing) Then
                MyBase.Tables.Add(New ManufacturerDataTable(ds.Tables("Manufacturer")))
            End If
            If (Not (ds.Tables("ModeBit")) Is Nothing) Then
                MyBase.Tables.Add(New ModeBitDataTable(ds.Tables("ModeBit")))
            End If
            If (Not (ds.Tables("ModeBits")) Is Nothing) Then
                MyBase.Tables.Add(New ModeBitsDataTable(ds.Tables("ModeBits")))
            End If
            If (Not (ds.Tables("Package")) Is Nothing) Then
                MyBase.Tables.Add(New PackageDataTable(ds.Tables("Package")))
            End If
            If (Not (ds.Tables("PinConnect")) Is Nothing) Then
                MyBase.Tables.Add(New PinConnectDataTable(ds.Tables("PinConnect")))
            End If
            If (Not (ds.Tables("PinConnection")) Is Nothing) Then
                MyBase.Tables.Add(New PinConnectionDataTable(ds.Tables("PinConnection")))
            End If
            If (Not (ds.Tables("PinMode")) Is Nothing) Then
                MyBase.Tables.Add(New PinModeDataTable(ds.Tables("PinMode")))
            End If
            If (Not (ds.Tables("Programmer")) Is Nothing) Then
                MyBase.Tables.Add(New ProgrammerDataTable(ds.Tables("Programmer")))
            End If
            If (Not (ds.Tables("ProgSupport")) Is Nothing) Then
                MyBase.Tables.Add(New ProgSupportDataTable(ds.Tables("ProgSupport")))
            End If
            If (Not (ds.Tables("SeqStep")) Is Nothing) Then
                MyBase.Tables.Add(New SeqStepDataTable(ds.Tables("SeqStep")))
            End If
            If (Not (ds.Tables("Sequence")) Is Nothing) Then
                MyBase.Tables.Add(New SequenceDataTable(ds.Tables("Sequence")))
            End If
            If (Not (ds.Tables("Signature")) Is Nothing) Then
                MyBase.Tables.Add(New SignatureDataTable(ds.Tables("Signature")))
            End If
            If (Not (ds.Tables("SupportState")) Is Nothing) Then
                MyBase.Tables.Add(New SupportStateDataTable(ds.Tables("SupportState")))
            End If
            If (Not (ds.Tables("Technology")) Is Nothing) Then
                MyBase.Tables.Add(New TechnologyDataTable(ds.Tables("Technology")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Adapter() As AdapterDataTable
        Get
            Return Me.tableAdapter
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Chip() As ChipDataTable
        Get
            Return Me.tableChip
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ChipMethod() As ChipMethodDataTable
        Get
            Return Me.tableChipMethod
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ChipVariant() As ChipVariantDataTable
        Get
            Return Me.tableChipVariant
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ChipVariantList() As ChipVariantListDataTable
        Get
            Return Me.tableChipVariantList
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property DCSettings() As DCSettingsDataTable
        Get
            Return Me.tableDCSettings
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Manufacturer() As ManufacturerDataTable
        Get
            Return Me.tableManufacturer
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ModeBit() As ModeBitDataTable
        Get
            Return Me.tableModeBit
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ModeBits() As ModeBitsDataTable
        Get
            Return Me.tableModeBits
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Package() As PackageDataTable
        Get
            Return Me.tablePackage
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property PinConnect() As PinConnectDataTable
        Get
            Return Me.tablePinConnect
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property PinConnection() As PinConnectionDataTable
        Get
            Return Me.tablePinConnection
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property PinMode() As PinModeDataTable
        Get
            Return Me.tablePinMode
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Programmer() As ProgrammerDataTable
        Get
            Return Me.tableProgrammer
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ProgSupport() As ProgSupportDataTable
        Get
            Return Me.tableProgSupport
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property SeqStep() As SeqStepDataTable
        Get
            Return Me.tableSeqStep
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Sequence() As SequenceDataTable
        Get
            Return Me.tableSequence
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Signature() As SignatureDataTable
        Get
            Return Me.tableSignature
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property SupportState() As SupportStateDataTable
        Get
            Return Me.tableSupportState
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Technology() As TechnologyDataTable
        Get
            Return Me.tableTechnology
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As ChipDBDataSet = CType(MyBase.Clone,ChipDBDataSet)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ds.ReadXml(reader)
            If (Not (ds.Tables("Adapter")) Is Nothing) Then
                MyBase.Tables.Add(New AdapterDataTable(ds.Tables("Adapter")))
            End If
            If (Not (ds.Tables("Chip")) Is Nothing) Then
                MyBase.Tables.Add(New ChipDataTable(ds.Tables("Chip")))
            End If
            If (Not (ds.Tables("ChipMethod")) Is Nothing) Then
                MyBase.Tables.Add(New ChipMethodDataTable(ds.Tables("ChipMethod")))
            End If
            If (Not (ds.Tables("ChipVariant")) Is Nothing) Then
                MyBase.Tables.Add(New ChipVariantDataTable(ds.Tables("ChipVariant")))
            End If
            If (Not (ds.Tables("ChipVariantList")) Is Nothing) Then
                MyBase.Tables.Add(New ChipVariantListDataTable(ds.Tables("ChipVariantList")))
            End If
            If (Not (ds.Tables("DCSettings")) Is Nothing) Then
                MyBase.Tables.Add(New DCSettingsDataTable(ds.Tables("DCSettings")))
            End If
            If (Not (ds.Tables("Manufacturer")) Is Nothing) Then
                MyBase.Tables.Add(New ManufacturerDataTable(ds.Tables("Manufacturer")))
            End If
            If (Not (ds.Tables("ModeBit")) Is Nothing) Then
                MyBase.Tables.Add(New ModeBitDataTable(ds.Tables("ModeBit")))
            End If
            If (Not (ds.Tables("ModeBits")) Is Nothing) Then
                MyBase.Tables.Add(New ModeBitsDataTable(ds.Tables("ModeBits")))
            End If
            If (Not (ds.Tables("Package")) Is Nothing) Then
                MyBase.Tables.Add(New PackageDataTable(ds.Tables("Package")))
            End If
            If (Not (ds.Tables("PinConnect")) Is Nothing) Then
                MyBase.Tables.Add(New PinConnectDataTable(ds.Tables("PinConnect")))
            End If
            If (Not (ds.Tables("PinConnection")) Is Nothing) Then
                MyBase.Tables.Add(New PinConnectionDataTable(ds.Tables("PinConnection")))
            End If
            If (Not (ds.Tables("PinMode")) Is Nothing) Then
                MyBase.Tables.Add(New PinModeDataTable(ds.Tables("PinMode")))
            End If
            If (Not (ds.Tables("Programmer")) Is Nothing) Then
                MyBase.Tables.Add(New ProgrammerDataTable(ds.Tables("Programmer")))
            End If
            If (Not (ds.Tables("ProgSupport")) Is Nothing) Then
                MyBase.Tables.Add(New ProgSupportDataTable(ds.Tables("ProgSupport")))
            End If
            If (Not (ds.Tables("SeqStep")) Is Nothing) Then
                MyBase.Tables.Add(New SeqStepDataTable(ds.Tables("SeqStep")))
            End If
            If (Not (ds.Tables("Sequence")) Is Nothing) Then
                MyBase.Tables.Add(New SequenceDataTable(ds.Tables("Sequence")))
            End If
            If (Not (ds.Tables("Signature")) Is Nothing) Then
                MyBase.Tables.Add(New SignatureDataTable(ds.Tables("Signature")))
            End If
            If (Not (ds.Tables("SupportState")) Is Nothing) Then
                MyBase.Tables.Add(New SupportStateDataTable(ds.Tables("SupportState")))
            End If
            If (Not (ds.Tables("Technology")) Is Nothing) Then
                MyBase.Tables.Add(New TechnologyDataTable(ds.Tables("Technology")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableAdapter = CType(MyBase.Tables("Adapter"),AdapterDataTable)
        If (initTable = true) Then
            If (Not (Me.tableAdapter) Is Nothing) Then
                Me.tableAdapter.InitVars
            End If
        End If
        Me.tableChip = CType(MyBase.Tables("Chip"),ChipDataTable)
        If (initTable = true) Then
            If (Not (Me.tableChip) Is Nothing) Then
                Me.tableChip.InitVars
            End If
        End If
        Me.tableChipMethod = CType(MyBase.Tables("ChipMethod"),ChipMethodDataTable)
        If (initTable = true) Then
            If (Not (Me.tableChipMethod) Is Nothing) Then
                Me.tableChipMethod.InitVars
            End If
        End If
        Me.tableChipVariant = CType(MyBase.Tables("ChipVariant"),ChipVariantDataTable)
        If (initTable = true) Then
            If (Not (Me.tableChipVariant) Is Nothing) Then
                Me.tableChipVariant.InitVars
            End If
        End If
        Me.tableChipVariantList = CType(MyBase.Tables("ChipVariantList"),ChipVariantListDataTable)
        If (initTable = true) Then
            If (Not (Me.tableChipVariantList) Is Nothing) Then
                Me.tableChipVariantList.InitVars
            End If
        End If
        Me.tableDCSettings = CType(MyBase.Tables("DCSettings"),DCSettingsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableDCSettings) Is Nothing) Then
                Me.tableDCSettings.InitVars
            End If
        End If
        Me.tableManufacturer = CType(MyBase.Tables("Manufacturer"),ManufacturerDataTable)
        If (initTable = true) Then
            If (Not (Me.tableManufacturer) Is Nothing) Then
                Me.tableManufacturer.InitVars
            End If
        End If
        Me.tableModeBit = CType(MyBase.Tables("ModeBit"),ModeBitDataTable)
        If (initTable = true) Then
            If (Not (Me.tableModeBit) Is Nothing) Then
                Me.tableModeBit.InitVars
            End If
        End If
        Me.tableModeBits = CType(MyBase.Tables("ModeBits"),ModeBitsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableModeBits) Is Nothing) Then
                Me.tableModeBits.InitVars
            End If
        End If
        Me.tablePackage = CType(MyBase.Tables("Package"),PackageDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePackage) Is Nothing) Then
                Me.tablePackage.InitVars
            End If
        End If
        Me.tablePinConnect = CType(MyBase.Tables("PinConnect"),PinConnectDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePinConnect) Is Nothing) Then
                Me.tablePinConnect.InitVars
            End If
        End If
        Me.tablePinConnection = CType(MyBase.Tables("PinConnection"),PinConnectionDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePinConnection) Is Nothing) Then
                Me.tablePinConnection.InitVars
            End If
        End If
        Me.tablePinMode = CType(MyBase.Tables("PinMode"),PinModeDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePinMode) Is Nothing) Then
                Me.tablePinMode.InitVars
            End If
        End If
        Me.tableProgrammer = CType(MyBase.Tables("Programmer"),ProgrammerDataTable)
        If (initTable = true) Then
            If (Not (Me.tableProgrammer) Is Nothing) Then
                Me.tableProgrammer.InitVars
            End If
        End If
        Me.tableProgSupport = CType(MyBase.Tables("ProgSupport"),ProgSupportDataTable)
        If (initTable = true) Then
            If (Not (Me.tableProgSupport) Is Nothing) Then
                Me.tableProgSupport.InitVars
            End If
        End If
        Me.tableSeqStep = CType(MyBase.Tables("SeqStep"),SeqStepDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSeqStep) Is Nothing) Then
                Me.tableSeqStep.InitVars
            End If
        End If
        Me.tableSequence = CType(MyBase.Tables("Sequence"),SequenceDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSequence) Is Nothing) Then
                Me.tableSequence.InitVars
            End If
        End If
        Me.tableSignature = CType(MyBase.Tables("Signature"),SignatureDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSignature) Is Nothing) Then
                Me.tableSignature.InitVars
            End If
        End If
        Me.tableSupportState = CType(MyBase.Tables("SupportState"),SupportStateDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSupportState) Is Nothing) Then
                Me.tableSupportState.InitVars
            End If
        End If
        Me.tableTechnology = CType(MyBase.Tables("Technology"),TechnologyDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTechnology) Is Nothing) Then
                Me.tableTechnology.InitVars
            End If
        End If
        Me.relationManufacturerChip = Me.Relations("ManufacturerChip")
        Me.relationTechnologyChip = Me.Relations("TechnologyChip")
        Me.relationModeBitsProgramChip = Me.Relations("ModeBitsProgramChip")
        Me.relationSequenceProgramChip = Me.Relations("SequenceProgramChip")
        Me.relationChipChipVariant = Me.Relations("ChipChipVariant")
        Me.relationDCSettingsChipVariant = Me.Relations("DCSettingsChipVariant")
        Me.relationPackageChipVariant = Me.Relations("PackageChipVariant")
        Me.relationPinConnectionChipVariant = Me.Relations("PinConnectionChipVariant")
        Me.relationChipVariantChipVariantList = Me.Relations("ChipVariantChipVariantList")
        Me.relationModeBitsModeBit = Me.Relations("ModeBitsModeBit")
        Me.relationPinConnectionPinConnect = Me.Relations("PinConnectionPinConnect")
        Me.relationPinConPinConnect = Me.Relations("PinConPinConnect")
        Me.relationAdapterProgSupport = Me.Relations("AdapterProgSupport")
        Me.relationChipVariantProgSupport = Me.Relations("ChipVariantProgSupport")
        Me.relationProgrammerProgSupport = Me.Relations("ProgrammerProgSupport")
        Me.relationSupportStateProgSupport = Me.Relations("SupportStateProgSupport")
        Me.relationSequenceSeqStep = Me.Relations("SequenceSeqStep")
        Me.relationChipVariantSignature = Me.Relations("ChipVariantSignature")
    End Sub
    
End Class
