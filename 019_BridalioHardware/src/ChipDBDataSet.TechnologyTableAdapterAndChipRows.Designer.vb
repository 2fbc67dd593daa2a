Option Strict Off
Option Explicit On

Partial Public Class ChipDBDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class TechnologyDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Public Event TechnologyRowChanged As TechnologyRowChangeEventHandler
        
        Public Event TechnologyRowDeleting As TechnologyRowChangeEventHandler
        
        Public Event TechnologyRowDeleted As TechnologyRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddTechnologyRow(ByVal row As TechnologyRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddTechnologyRow(ByVal Name As String) As TechnologyRow
            Dim rowTechnologyRow As TechnologyRow = CType(Me.NewRow,TechnologyRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, Name}
            rowTechnologyRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowTechnologyRow)
            Return rowTechnologyRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByTechnologyID(ByVal TechnologyID As Integer) As TechnologyRow
            Return CType(Me.Rows.Find(New Object() {TechnologyID}),TechnologyRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As TechnologyDataTable = CType(MyBase.Clone,TechnologyDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New TechnologyDataTable
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnTechnologyID = MyBase.Columns("TechnologyID")
            Me.columnName = MyBase.Columns("Name")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnTechnologyID = New Global.System.Data.DataColumn("TechnologyID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTechnologyID)
            Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnName)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnTechnologyID}, true))
            Me.columnTechnologyID.AutoIncrement = true
            Me.columnTechnologyID.AllowDBNull = false
            Me.columnTechnologyID.Unique = true
            Me.columnName.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewTechnologyRow() As TechnologyRow
            Return CType(Me.NewRow,TechnologyRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New TechnologyRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(TechnologyRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.TechnologyRowChangedEvent) Is Nothing) Then
                RaiseEvent TechnologyRowChanged(Me, New TechnologyRowChangeEvent(CType(e.Row,TechnologyRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.TechnologyRowChangingEvent) Is Nothing) Then
                RaiseEvent TechnologyRowChanging(Me, New TechnologyRowChangeEvent(CType(e.Row,TechnologyRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.TechnologyRowDeletedEvent) Is Nothing) Then
                RaiseEvent TechnologyRowDeleted(Me, New TechnologyRowChangeEvent(CType(e.Row,TechnologyRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.TechnologyRowDeletingEvent) Is Nothing) Then
                RaiseEvent TechnologyRowDeleting(Me, New TechnologyRowChangeEvent(CType(e.Row,TechnologyRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveTechnologyRow(ByVal row As TechnologyRow)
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
            attribute2.FixedValue = "TechnologyDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class AdapterRow
        Inherits Global.System.Data.DataRow
        
        Private tableAdapter As AdapterDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableAdapter = CType(Me.Table,AdapterDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property AdapterID() As Integer
            Get
                Return CType(Me(Me.tableAdapter.AdapterIDColumn),Integer)
            End Get
            Set
                Me(Me.tableAdapter.AdapterIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableAdapter.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Name in Tabelle Adapter ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAdapter.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tableAdapter.NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNameNull()
            Me(Me.tableAdapter.NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetProgSupportRows() As ProgSupportRow()
            Return CType(Me.GetChildRows(Me.Table.ChildRelations("AdapterProgSupport")),ProgSupportRow())
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class ChipRow
        Inherits Global.System.Data.DataRow
        
        Private tableChip As ChipDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableChip = CType(Me.Table,ChipDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ChipID() As Integer
            Get
                Return CType(Me(Me.tableChip.ChipIDColumn),Integer)
            End Get
            Set
                Me(Me.tableChip.ChipIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ManufacturerID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChip.ManufacturerIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte ManufacturerID in Tabelle Chip ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChip.ManufacturerIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property TechnologyID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChip.TechnologyIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte TechnologyID in Tabelle Chip ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChip.TechnologyIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property NamePreToken() As String
            Get
                Try 
                    Return CType(Me(Me.tableChip.NamePreTokenColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte NamePreToken in Tabelle Chip ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChip.NamePreTokenColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableChip.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Name in Tabelle Chip ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChip.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Bytes() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChip.BytesColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Bytes in Tabelle Chip ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChip.BytesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property StartAddress() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChip.StartAddressColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte StartAddress in Tabelle Chip ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChip.StartAddressColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ReadSigID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChip.ReadSigIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte ReadSigID in Tabelle Chip ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChip.ReadSigIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ReadChipID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChip.ReadChipIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte ReadChipID in Tabelle Chip ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChip.ReadChipIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ProgramChipID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChip.ProgramChipIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte ProgramChipID in Tabelle Chip ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChip.ProgramChipIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property EraseChipID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChip.EraseChipIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte EraseChipID in Tabelle Chip ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChip.EraseChipIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ProtectChipID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChip.ProtectChipIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte ProtectChipID in Tabelle Chip ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChip.ProtectChipIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property UnprotectChipID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChip.UnprotectChipIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte UnprotectChipID in Tabelle Chip ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChip.UnprotectChipIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property CommentsIntern() As String
            Get
                Try 
                    Return CType(Me(Me.tableChip.CommentsInternColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte CommentsIntern in Tabelle Chip ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChip.CommentsInternColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property CommentsUser() As String
            Get
                Try 
                    Return CType(Me(Me.tableChip.CommentsUserColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte CommentsUser in Tabelle Chip ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChip.CommentsUserColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property BitsPerAddress() As Byte
            Get
                Try 
                    Return CType(Me(Me.tableChip.BitsPerAddressColumn),Byte)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte BitsPerAddress in Tabelle Chip ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChip.BitsPerAddressColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property UcpFirmwareFile() As String
            Get
                Try 
                    Return CType(Me(Me.tableChip.UcpFirmwareFileColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte UcpFirmwareFile in Tabelle Chip ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChip.UcpFirmwareFileColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ManufacturerRow() As ManufacturerRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("ManufacturerChip")),ManufacturerRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("ManufacturerChip"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property TechnologyRow() As TechnologyRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("TechnologyChip")),TechnologyRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("TechnologyChip"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsManufacturerIDNull() As Boolean
            Return Me.IsNull(Me.tableChip.ManufacturerIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetManufacturerIDNull()
            Me(Me.tableChip.ManufacturerIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsTechnologyIDNull() As Boolean
            Return Me.IsNull(Me.tableChip.TechnologyIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetTechnologyIDNull()
            Me(Me.tableChip.TechnologyIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNamePreTokenNull() As Boolean
            Return Me.IsNull(Me.tableChip.NamePreTokenColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNamePreTokenNull()
            Me(Me.tableChip.NamePreTokenColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tableChip.NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNameNull()
            Me(Me.tableChip.NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsBytesNull() As Boolean
            Return Me.IsNull(Me.tableChip.BytesColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetBytesNull()
            Me(Me.tableChip.BytesColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsStartAddressNull() As Boolean
            Return Me.IsNull(Me.tableChip.StartAddressColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetStartAddressNull()
            Me(Me.tableChip.StartAddressColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsReadSigIDNull() As Boolean
            Return Me.IsNull(Me.tableChip.ReadSigIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetReadSigIDNull()
            Me(Me.tableChip.ReadSigIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsReadChipIDNull() As Boolean
            Return Me.IsNull(Me.tableChip.ReadChipIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetReadChipIDNull()
            Me(Me.tableChip.ReadChipIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsProgramChipIDNull() As Boolean
            Return Me.IsNull(Me.tableChip.ProgramChipIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetProgramChipIDNull()
            Me(Me.tableChip.ProgramChipIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsEraseChipIDNull() As Boolean
            Return Me.IsNull(Me.tableChip.EraseChipIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetEraseChipIDNull()
            Me(Me.tableChip.EraseChipIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsProtectChipIDNull() As Boolean
            Return Me.IsNull(Me.tableChip.ProtectChipIDColumn)
        End Function
        
    End Class
    
End Class
