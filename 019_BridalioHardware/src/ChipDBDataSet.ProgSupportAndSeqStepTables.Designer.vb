Option Strict Off
Option Explicit On

Partial Public Class ChipDBDataSet
    Inherits Global.System.Data.DataSet
    
    <Global.System.Serializable(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class ProgSupportDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnChipVariantID As Global.System.Data.DataColumn
        
        Private columnProgrammerID As Global.System.Data.DataColumn
        
        Private columnSupportStateID As Global.System.Data.DataColumn
        
        Private columnAdapterID As Global.System.Data.DataColumn
        
        Private columnCommentsIntern As Global.System.Data.DataColumn
        
        Private columnCommentsUser As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "ProgSupport"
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
        Public ReadOnly Property ProgrammerIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProgrammerID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SupportStateIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSupportStateID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property AdapterIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAdapterID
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
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As ProgSupportRow
            Get
                Return CType(Me.Rows(index),ProgSupportRow)
            End Get
        End Property
        
        Public Event ProgSupportRowChanging As ProgSupportRowChangeEventHandler
        
        Public Event ProgSupportRowChanged As ProgSupportRowChangeEventHandler
        
        Public Event ProgSupportRowDeleting As ProgSupportRowChangeEventHandler
        
        Public Event ProgSupportRowDeleted As ProgSupportRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddProgSupportRow(ByVal row As ProgSupportRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddProgSupportRow(ByVal parentChipVariantRowByChipVariantProgSupport As ChipVariantRow, ByVal parentProgrammerRowByProgrammerProgSupport As ProgrammerRow, ByVal parentSupportStateRowBySupportStateProgSupport As SupportStateRow, ByVal parentAdapterRowByAdapterProgSupport As AdapterRow, ByVal CommentsIntern As String, ByVal CommentsUser As String) As ProgSupportRow
            Dim rowProgSupportRow As ProgSupportRow = CType(Me.NewRow,ProgSupportRow)
            rowProgSupportRow.ItemArray = New Object() {parentChipVariantRowByChipVariantProgSupport(0), parentProgrammerRowByProgrammerProgSupport(0), parentSupportStateRowBySupportStateProgSupport(0), parentAdapterRowByAdapterProgSupport(0), CommentsIntern, CommentsUser}
            Me.Rows.Add(rowProgSupportRow)
            Return rowProgSupportRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByChipVariantIDProgrammerID(ByVal ChipVariantID As Integer, ByVal ProgrammerID As Integer) As ProgSupportRow
            Return CType(Me.Rows.Find(New Object() {ChipVariantID, ProgrammerID}),ProgSupportRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ProgSupportDataTable = CType(MyBase.Clone,ProgSupportDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ProgSupportDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnChipVariantID = MyBase.Columns("ChipVariantID")
            Me.columnProgrammerID = MyBase.Columns("ProgrammerID")
            Me.columnSupportStateID = MyBase.Columns("SupportStateID")
            Me.columnAdapterID = MyBase.Columns("AdapterID")
            Me.columnCommentsIntern = MyBase.Columns("CommentsIntern")
            Me.columnCommentsUser = MyBase.Columns("CommentsUser")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnChipVariantID = New Global.System.Data.DataColumn("ChipVariantID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnChipVariantID)
            Me.columnProgrammerID = New Global.System.Data.DataColumn("ProgrammerID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProgrammerID)
            Me.columnSupportStateID = New Global.System.Data.DataColumn("SupportStateID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupportStateID)
            Me.columnAdapterID = New Global.System.Data.DataColumn("AdapterID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAdapterID)
            Me.columnCommentsIntern = New Global.System.Data.DataColumn("CommentsIntern", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCommentsIntern)
            Me.columnCommentsUser = New Global.System.Data.DataColumn("CommentsUser", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCommentsUser)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnChipVariantID, Me.columnProgrammerID}, true))
            Me.columnChipVariantID.AllowDBNull = false
            Me.columnProgrammerID.AllowDBNull = false
            Me.columnCommentsIntern.MaxLength = 50
            Me.columnCommentsUser.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewProgSupportRow() As ProgSupportRow
            Return CType(Me.NewRow,ProgSupportRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProgSupportRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProgSupportRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ProgSupportRowChangedEvent) Is Nothing) Then
                RaiseEvent ProgSupportRowChanged(Me, New ProgSupportRowChangeEvent(CType(e.Row,ProgSupportRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ProgSupportRowChangingEvent) Is Nothing) Then
                RaiseEvent ProgSupportRowChanging(Me, New ProgSupportRowChangeEvent(CType(e.Row,ProgSupportRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ProgSupportRowDeletedEvent) Is Nothing) Then
                RaiseEvent ProgSupportRowDeleted(Me, New ProgSupportRowChangeEvent(CType(e.Row,ProgSupportRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ProgSupportRowDeletingEvent) Is Nothing) Then
                RaiseEvent ProgSupportRowDeleting(Me, New ProgSupportRowChangeEvent(CType(e.Row,ProgSupportRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveProgSupportRow(ByVal row As ProgSupportRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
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
            attribute2.FixedValue = "ProgSupportDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class SeqStepDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnSequenceID As Global.System.Data.DataColumn
        
        Private columnStepID As Global.System.Data.DataColumn
        
        Private columnAddress As Global.System.Data.DataColumn
        
        Private columnData As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "SeqStep"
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
        Public ReadOnly Property SequenceIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSequenceID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property StepIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStepID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property AddressColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAddress
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DataColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnData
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As SeqStepRow
            Get
                Return CType(Me.Rows(index),SeqStepRow)
            End Get
        End Property
        
        Public Event SeqStepRowChanging As SeqStepRowChangeEventHandler
        
        Public Event SeqStepRowChanged As SeqStepRowChangeEventHandler
        
        Public Event SeqStepRowDeleting As SeqStepRowChangeEventHandler
        
        Public Event SeqStepRowDeleted As SeqStepRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddSeqStepRow(ByVal row As SeqStepRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddSeqStepRow(ByVal parentSequenceRowBySequenceSeqStep As SequenceRow, ByVal StepID As Integer, ByVal Address As Integer, ByVal Data As Integer) As SeqStepRow
            Dim rowSeqStepRow As SeqStepRow = CType(Me.NewRow,SeqStepRow)
            rowSeqStepRow.ItemArray = New Object() {parentSequenceRowBySequenceSeqStep(0), StepID, Address, Data}
            Me.Rows.Add(rowSeqStepRow)
            Return rowSeqStepRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindBySequenceIDStepID(ByVal SequenceID As Integer, ByVal StepID As Integer) As SeqStepRow
            Return CType(Me.Rows.Find(New Object() {SequenceID, StepID}),SeqStepRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As SeqStepDataTable = CType(MyBase.Clone,SeqStepDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New SeqStepDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnSequenceID = MyBase.Columns("SequenceID")
            Me.columnStepID = MyBase.Columns("StepID")
            Me.columnAddress = MyBase.Columns("Address")
            Me.columnData = MyBase.Columns("Data")
        End Sub
        
    End Class
    
End Class
