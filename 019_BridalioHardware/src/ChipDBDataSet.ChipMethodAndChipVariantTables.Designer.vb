Option Strict Off
Option Explicit On

Partial Public Class ChipDBDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class ChipMethodDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Public Event ChipMethodRowDeleted As ChipMethodRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddChipMethodRow(ByVal row As ChipMethodRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddChipMethodRow(ByVal Name As String, ByVal MethodType As Short, ByVal MethodByte As Byte, ByVal WaitTime As Integer, ByVal PageBytes As Integer, ByVal parentSequenceRowBySequenceProgramChip As SequenceRow, ByVal parentModeBitsRowByModeBitsProgramChip As ModeBitsRow, ByVal DataPolling As Boolean, ByVal MaxPollingTime As Integer, ByVal SeqNumberBits As Integer) As ChipMethodRow
            Dim rowChipMethodRow As ChipMethodRow = CType(Me.NewRow,ChipMethodRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, Name, MethodType, MethodByte, WaitTime, PageBytes, parentSequenceRowBySequenceProgramChip(0), parentModeBitsRowByModeBitsProgramChip(0), DataPolling, MaxPollingTime, SeqNumberBits}
            rowChipMethodRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowChipMethodRow)
            Return rowChipMethodRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByMethodID(ByVal MethodID As Integer) As ChipMethodRow
            Return CType(Me.Rows.Find(New Object() {MethodID}),ChipMethodRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ChipMethodDataTable = CType(MyBase.Clone,ChipMethodDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ChipMethodDataTable
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnMethodID = MyBase.Columns("MethodID")
            Me.columnName = MyBase.Columns("Name")
            Me.columnMethodType = MyBase.Columns("MethodType")
            Me.columnMethodByte = MyBase.Columns("MethodByte")
            Me.columnWaitTime = MyBase.Columns("WaitTime")
            Me.columnPageBytes = MyBase.Columns("PageBytes")
            Me.columnSequenceID = MyBase.Columns("SequenceID")
            Me.columnModeBitsID = MyBase.Columns("ModeBitsID")
            Me.columnDataPolling = MyBase.Columns("DataPolling")
            Me.columnMaxPollingTime = MyBase.Columns("MaxPollingTime")
            Me.columnSeqNumberBits = MyBase.Columns("SeqNumberBits")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnMethodID = New Global.System.Data.DataColumn("MethodID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMethodID)
            Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnName)
            Me.columnMethodType = New Global.System.Data.DataColumn("MethodType", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMethodType)
            Me.columnMethodByte = New Global.System.Data.DataColumn("MethodByte", GetType(Byte), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMethodByte)
            Me.columnWaitTime = New Global.System.Data.DataColumn("WaitTime", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWaitTime)
            Me.columnPageBytes = New Global.System.Data.DataColumn("PageBytes", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPageBytes)
            Me.columnSequenceID = New Global.System.Data.DataColumn("SequenceID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSequenceID)
            Me.columnModeBitsID = New Global.System.Data.DataColumn("ModeBitsID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnModeBitsID)
            Me.columnDataPolling = New Global.System.Data.DataColumn("DataPolling", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDataPolling)
            Me.columnMaxPollingTime = New Global.System.Data.DataColumn("MaxPollingTime", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMaxPollingTime)
            Me.columnSeqNumberBits = New Global.System.Data.DataColumn("SeqNumberBits", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSeqNumberBits)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnMethodID}, true))
            Me.columnMethodID.AutoIncrement = true
            Me.columnMethodID.AllowDBNull = false
            Me.columnMethodID.Unique = true
            Me.columnName.MaxLength = 80
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewChipMethodRow() As ChipMethodRow
            Return CType(Me.NewRow,ChipMethodRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ChipMethodRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ChipMethodRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ChipMethodRowChangedEvent) Is Nothing) Then
                RaiseEvent ChipMethodRowChanged(Me, New ChipMethodRowChangeEvent(CType(e.Row,ChipMethodRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ChipMethodRowChangingEvent) Is Nothing) Then
                RaiseEvent ChipMethodRowChanging(Me, New ChipMethodRowChangeEvent(CType(e.Row,ChipMethodRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ChipMethodRowDeletedEvent) Is Nothing) Then
                RaiseEvent ChipMethodRowDeleted(Me, New ChipMethodRowChangeEvent(CType(e.Row,ChipMethodRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ChipMethodRowDeletingEvent) Is Nothing) Then
                RaiseEvent ChipMethodRowDeleting(Me, New ChipMethodRowChangeEvent(CType(e.Row,ChipMethodRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveChipMethodRow(ByVal row As ChipMethodRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence
            Dim ds As ChipDBDataSet = New ChipDBDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "ChipMethodDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class ChipVariantDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnChipVariantID As Global.System.Data.DataColumn
        
        Private columnChipID As Global.System.Data.DataColumn
        
        Private columnName As Global.System.Data.DataColumn
        
        Private columnPinConnectID As Global.System.Data.DataColumn
        
        Private columnDCSettingsID As Global.System.Data.DataColumn
        
        Private columnPackageID As Global.System.Data.DataColumn
        
        Private columnCurrentMax As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "ChipVariant"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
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
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ChipVariantIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnChipVariantID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ChipIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnChipID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PinConnectIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPinConnectID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DCSettingsIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDCSettingsID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PackageIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackageID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property CurrentMaxColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCurrentMax
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As ChipVariantRow
            Get
                Return CType(Me.Rows(index),ChipVariantRow)
            End Get
        End Property
        
        Public Event ChipVariantRowChanging As ChipVariantRowChangeEventHandler
        
        Public Event ChipVariantRowChanged As ChipVariantRowChangeEventHandler
        
        Public Event ChipVariantRowDeleting As ChipVariantRowChangeEventHandler
        
        Public Event ChipVariantRowDeleted As ChipVariantRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddChipVariantRow(ByVal row As ChipVariantRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddChipVariantRow(ByVal parentChipRowByChipChipVariant As ChipRow, ByVal Name As String, ByVal parentPinConnectionRowByPinConnectionChipVariant As PinConnectionRow, ByVal parentDCSettingsRowByDCSettingsChipVariant As DCSettingsRow, ByVal parentPackageRowByPackageChipVariant As PackageRow, ByVal CurrentMax As Integer) As ChipVariantRow
            Dim rowChipVariantRow As ChipVariantRow = CType(Me.NewRow,ChipVariantRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, parentChipRowByChipChipVariant(0), Name, parentPinConnectionRowByPinConnectionChipVariant(0), parentDCSettingsRowByDCSettingsChipVariant(0), parentPackageRowByPackageChipVariant(0), CurrentMax}
            rowChipVariantRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowChipVariantRow)
            Return rowChipVariantRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByChipVariantID(ByVal ChipVariantID As Integer) As ChipVariantRow
            Return CType(Me.Rows.Find(New Object() {ChipVariantID}),ChipVariantRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ChipVariantDataTable = CType(MyBase.Clone,ChipVariantDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ChipVariantDataTable
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnChipVariantID = MyBase.Columns("ChipVariantID")
            Me.columnChipID = MyBase.Columns("ChipID")
            Me.columnName = MyBase.Columns("Name")
            Me.columnPinConnectID = MyBase.Columns("PinConnectID")
            Me.columnDCSettingsID = MyBase.Columns("DCSettingsID")
            Me.columnPackageID = MyBase.Columns("PackageID")
            Me.columnCurrentMax = MyBase.Columns("CurrentMax")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnChipVariantID = New Global.System.Data.DataColumn("ChipVariantID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnChipVariantID)
            Me.columnChipID = New Global.System.Data.DataColumn("ChipID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnChipID)
            Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnName)
            Me.columnPinConnectID = New Global.System.Data.DataColumn("PinConnectID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPinConnectID)
            Me.columnDCSettingsID = New Global.System.Data.DataColumn("DCSettingsID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDCSettingsID)
            Me.columnPackageID = New Global.System.Data.DataColumn("PackageID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackageID)
            Me.columnCurrentMax = New Global.System.Data.DataColumn("CurrentMax", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCurrentMax)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnChipVariantID}, true))
            Me.columnChipVariantID.AutoIncrement = true
            Me.columnChipVariantID.AllowDBNull = false
            Me.columnChipVariantID.Unique = true
            Me.columnName.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewChipVariantRow() As ChipVariantRow
            Return CType(Me.NewRow,ChipVariantRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ChipVariantRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ChipVariantRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ChipVariantRowChangedEvent) Is Nothing) Then
                RaiseEvent ChipVariantRowChanged(Me, New ChipVariantRowChangeEvent(CType(e.Row,ChipVariantRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ChipVariantRowChangingEvent) Is Nothing) Then
                RaiseEvent ChipVariantRowChanging(Me, New ChipVariantRowChangeEvent(CType(e.Row,ChipVariantRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ChipVariantRowDeletedEvent) Is Nothing) Then
                RaiseEvent ChipVariantRowDeleted(Me, New ChipVariantRowChangeEvent(CType(e.Row,ChipVariantRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ChipVariantRowDeletingEvent) Is Nothing) Then
                RaiseEvent ChipVariantRowDeleting(Me, New ChipVariantRowChangeEvent(CType(e.Row,ChipVariantRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveChipVariantRow(ByVal row As ChipVariantRow)
            Me.Rows.Remove(row)
        End Sub
        
    End Class
    
End Class
