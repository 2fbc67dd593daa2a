Partial Public Class ChipDBDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class ChipDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ChipIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnChipID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ManufacturerIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnManufacturerID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TechnologyIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTechnologyID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property NamePreTokenColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNamePreToken
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property BytesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBytes
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property StartAddressColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartAddress
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ReadSigIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReadSigID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ReadChipIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReadChipID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ProgramChipIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProgramChipID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property EraseChipIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEraseChipID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ProtectChipIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProtectChipID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property UnprotectChipIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUnprotectChipID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property CommentsInternColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCommentsIntern
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property CommentsUserColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCommentsUser
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property BitsPerAddressColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBitsPerAddress
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property UcpFirmwareFileColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUcpFirmwareFile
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As ChipRow
            Get
                Return CType(Me.Rows(index),ChipRow)
            End Get
        End Property
        
        Public Event ChipRowChanging As ChipRowChangeEventHandler
        
        Public Event ChipRowChanged As ChipRowChangeEventHandler
        
        Public Event ChipRowDeleting As ChipRowChangeEventHandler
        
        Public Event ChipRowDeleted As ChipRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddChipRow(ByVal row As ChipRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddChipRow( _
                    ByVal parentManufacturerRowByManufacturerChip As ManufacturerRow,  _
                    ByVal parentTechnologyRowByTechnologyChip As TechnologyRow,  _
                    ByVal NamePreToken As String,  _
                    ByVal Name As String,  _
                    ByVal Bytes As Integer,  _
                    ByVal StartAddress As Integer,  _
                    ByVal ReadSigID As Integer,  _
                    ByVal ReadChipID As Integer,  _
                    ByVal ProgramChipID As Integer,  _
                    ByVal EraseChipID As Integer,  _
                    ByVal ProtectChipID As Integer,  _
                    ByVal UnprotectChipID As Integer,  _
                    ByVal CommentsIntern As String,  _
                    ByVal CommentsUser As String,  _
                    ByVal BitsPerAddress As Byte,  _
                    ByVal UcpFirmwareFile As String) As ChipRow
            Dim rowChipRow As ChipRow = CType(Me.NewRow,ChipRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, parentManufacturerRowByManufacturerChip(0), parentTechnologyRowByTechnologyChip(0), NamePreToken, Name, Bytes, StartAddress, ReadSigID, ReadChipID, ProgramChipID, EraseChipID, ProtectChipID, UnprotectChipID, CommentsIntern, CommentsUser, BitsPerAddress, UcpFirmwareFile}
            rowChipRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowChipRow)
            Return rowChipRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByChipID(ByVal ChipID As Integer) As ChipRow
            Return CType(Me.Rows.Find(New Object() {ChipID}),ChipRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ChipDataTable = CType(MyBase.Clone,ChipDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ChipDataTable
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnChipID = MyBase.Columns("ChipID")
            Me.columnManufacturerID = MyBase.Columns("ManufacturerID")
            Me.columnTechnologyID = MyBase.Columns("TechnologyID")
            Me.columnNamePreToken = MyBase.Columns("NamePreToken")
            Me.columnName = MyBase.Columns("Name")
            Me.columnBytes = MyBase.Columns("Bytes")
            Me.columnStartAddress = MyBase.Columns("StartAddress")
            Me.columnReadSigID = MyBase.Columns("ReadSigID")
            Me.columnReadChipID = MyBase.Columns("ReadChipID")
            Me.columnProgramChipID = MyBase.Columns("ProgramChipID")
            Me.columnEraseChipID = MyBase.Columns("EraseChipID")
            Me.columnProtectChipID = MyBase.Columns("ProtectChipID")
            Me.columnUnprotectChipID = MyBase.Columns("UnprotectChipID")
            Me.columnCommentsIntern = MyBase.Columns("CommentsIntern")
            Me.columnCommentsUser = MyBase.Columns("CommentsUser")
            Me.columnBitsPerAddress = MyBase.Columns("BitsPerAddress")
            Me.columnUcpFirmwareFile = MyBase.Columns("UcpFirmwareFile")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnChipID = New Global.System.Data.DataColumn("ChipID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnChipID)
            Me.columnManufacturerID = New Global.System.Data.DataColumn("ManufacturerID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnManufacturerID)
            Me.columnTechnologyID = New Global.System.Data.DataColumn("TechnologyID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTechnologyID)
            Me.columnNamePreToken = New Global.System.Data.DataColumn("NamePreToken", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNamePreToken)
            Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnName)
            Me.columnBytes = New Global.System.Data.DataColumn("Bytes", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBytes)
            Me.columnStartAddress = New Global.System.Data.DataColumn("StartAddress", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStartAddress)
            Me.columnReadSigID = New Global.System.Data.DataColumn("ReadSigID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReadSigID)
            Me.columnReadChipID = New Global.System.Data.DataColumn("ReadChipID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReadChipID)
            Me.columnProgramChipID = New Global.System.Data.DataColumn("ProgramChipID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProgramChipID)
            Me.columnEraseChipID = New Global.System.Data.DataColumn("EraseChipID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEraseChipID)
            Me.columnProtectChipID = New Global.System.Data.DataColumn("ProtectChipID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProtectChipID)
            Me.columnUnprotectChipID = New Global.System.Data.DataColumn("UnprotectChipID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUnprotectChipID)
            Me.columnCommentsIntern = New Global.System.Data.DataColumn("CommentsIntern", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCommentsIntern)
            Me.columnCommentsUser = New Global.System.Data.DataColumn("CommentsUser", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCommentsUser)
            Me.columnBitsPerAddress = New Global.System.Data.DataColumn("BitsPerAddress", GetType(Byte), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBitsPerAddress)
            Me.columnUcpFirmwareFile = New Global.System.Data.DataColumn("UcpFirmwareFile", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUcpFirmwareFile)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnChipID}, true))
            Me.columnChipID.AutoIncrement = true
            Me.columnChipID.AllowDBNull = false
            Me.columnChipID.Unique = true
            Me.columnNamePreToken.MaxLength = 50
            Me.columnName.MaxLength = 50
            Me.columnCommentsIntern.MaxLength = 536870910
            Me.columnCommentsUser.MaxLength = 536870910
            Me.columnUcpFirmwareFile.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewChipRow() As ChipRow
            Return CType(Me.NewRow,ChipRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ChipRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ChipRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ChipRowChangedEvent) Is Nothing) Then
                RaiseEvent ChipRowChanged(Me, New ChipRowChangeEvent(CType(e.Row,ChipRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ChipRowChangingEvent) Is Nothing) Then
                RaiseEvent ChipRowChanging(Me, New ChipRowChangeEvent(CType(e.Row,ChipRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ChipRowDeletedEvent) Is Nothing) Then
                RaiseEvent ChipRowDeleted(Me, New ChipRowChangeEvent(CType(e.Row,ChipRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ChipRowDeletingEvent) Is Nothing) Then
                RaiseEvent ChipRowDeleting(Me, New ChipRowChangeEvent(CType(e.Row,ChipRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveChipRow(ByVal row As ChipRow)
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
            attribute2.FixedValue = "ChipDataTable"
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
    Partial Public Class ChipMethodDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnMethodID As Global.System.Data.DataColumn
        
        Private columnName As Global.System.Data.DataColumn
        
        Private columnMethodType As Global.System.Data.DataColumn
        
        Private columnMethodByte As Global.System.Data.DataColumn
        
        Private columnWaitTime As Global.System.Data.DataColumn
        
        Private columnPageBytes As Global.System.Data.DataColumn
        
        Private columnSequenceID As Global.System.Data.DataColumn
        
        Private columnModeBitsID As Global.System.Data.DataColumn
        
        Private columnDataPolling As Global.System.Data.DataColumn
        
        Private columnMaxPollingTime As Global.System.Data.DataColumn
        
        Private columnSeqNumberBits As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "ChipMethod"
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
        Public ReadOnly Property MethodIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMethodID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property MethodTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMethodType
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property MethodByteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMethodByte
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property WaitTimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnWaitTime
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PageBytesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPageBytes
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SequenceIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSequenceID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ModeBitsIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnModeBitsID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DataPollingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDataPolling
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property MaxPollingTimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMaxPollingTime
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SeqNumberBitsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSeqNumberBits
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As ChipMethodRow
            Get
                Return CType(Me.Rows(index),ChipMethodRow)
            End Get
        End Property
        
        Public Event ChipMethodRowChanging As ChipMethodRowChangeEventHandler
        
        Public Event ChipMethodRowChanged As ChipMethodRowChangeEventHandler
        
        Public Event ChipMethodRowDeleting As ChipMethodRowChangeEventHandler
        
    End Class
    
End Class
