Option Strict Off
Option Explicit On

Partial Public Class ChipDBDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class DCSettingsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Public Event DCSettingsRowDeleting As DCSettingsRowChangeEventHandler
        
        Public Event DCSettingsRowDeleted As DCSettingsRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddDCSettingsRow(ByVal row As DCSettingsRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddDCSettingsRow( _
                    ByVal Name As String,  _
                    ByVal VCC_Read As Double,  _
                    ByVal VCC_Verifymin As Double,  _
                    ByVal VCC_Verifymax As Double,  _
                    ByVal VCC_Program As Double,  _
                    ByVal VCC_Erase As Double,  _
                    ByVal VCC_ID As Double,  _
                    ByVal VCC_Protect As Double,  _
                    ByVal VCC_Unprotect As Double,  _
                    ByVal VCCIO As Double,  _
                    ByVal VHH_Read As Double,  _
                    ByVal VHH_Program As Double,  _
                    ByVal VHH_Erase As Double,  _
                    ByVal VHH_ID As Double,  _
                    ByVal VHH_Protect As Double,  _
                    ByVal VHH_Unprotect As Double,  _
                    ByVal VPP_Read As Double,  _
                    ByVal VPP_Program As Double,  _
                    ByVal VPP_Erase As Double,  _
                    ByVal VPP_ID As Double,  _
                    ByVal VPP_Protect As Double,  _
                    ByVal VPP_Unprotect As Double) As DCSettingsRow
            Dim rowDCSettingsRow As DCSettingsRow = CType(Me.NewRow,DCSettingsRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, Name, VCC_Read, VCC_Verifymin, VCC_Verifymax, VCC_Program, VCC_Erase, VCC_ID, VCC_Protect, VCC_Unprotect, VCCIO, VHH_Read, VHH_Program, VHH_Erase, VHH_ID, VHH_Protect, VHH_Unprotect, VPP_Read, VPP_Program, VPP_Erase, VPP_ID, VPP_Protect, VPP_Unprotect}
            rowDCSettingsRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowDCSettingsRow)
            Return rowDCSettingsRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByDCSettingsID(ByVal DCSettingsID As Integer) As DCSettingsRow
            Return CType(Me.Rows.Find(New Object() {DCSettingsID}),DCSettingsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As DCSettingsDataTable = CType(MyBase.Clone,DCSettingsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New DCSettingsDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnDCSettingsID = MyBase.Columns("DCSettingsID")
            Me.columnName = MyBase.Columns("Name")
            Me.columnVCC_Read = MyBase.Columns("VCC_Read")
            Me.columnVCC_Verifymin = MyBase.Columns("VCC_Verifymin")
            Me.columnVCC_Verifymax = MyBase.Columns("VCC_Verifymax")
            Me.columnVCC_Program = MyBase.Columns("VCC_Program")
            Me.columnVCC_Erase = MyBase.Columns("VCC_Erase")
            Me.columnVCC_ID = MyBase.Columns("VCC_ID")
            Me.columnVCC_Protect = MyBase.Columns("VCC_Protect")
            Me.columnVCC_Unprotect = MyBase.Columns("VCC_Unprotect")
            Me.columnVCCIO = MyBase.Columns("VCCIO")
            Me.columnVHH_Read = MyBase.Columns("VHH_Read")
            Me.columnVHH_Program = MyBase.Columns("VHH_Program")
            Me.columnVHH_Erase = MyBase.Columns("VHH_Erase")
            Me.columnVHH_ID = MyBase.Columns("VHH_ID")
            Me.columnVHH_Protect = MyBase.Columns("VHH_Protect")
            Me.columnVHH_Unprotect = MyBase.Columns("VHH_Unprotect")
            Me.columnVPP_Read = MyBase.Columns("VPP_Read")
            Me.columnVPP_Program = MyBase.Columns("VPP_Program")
            Me.columnVPP_Erase = MyBase.Columns("VPP_Erase")
            Me.columnVPP_ID = MyBase.Columns("VPP_ID")
            Me.columnVPP_Protect = MyBase.Columns("VPP_Protect")
            Me.columnVPP_Unprotect = MyBase.Columns("VPP_Unprotect")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnDCSettingsID = New Global.System.Data.DataColumn("DCSettingsID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDCSettingsID)
            Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnName)
            Me.columnVCC_Read = New Global.System.Data.DataColumn("VCC_Read", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVCC_Read)
            Me.columnVCC_Verifymin = New Global.System.Data.DataColumn("VCC_Verifymin", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVCC_Verifymin)
            Me.columnVCC_Verifymax = New Global.System.Data.DataColumn("VCC_Verifymax", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVCC_Verifymax)
            Me.columnVCC_Program = New Global.System.Data.DataColumn("VCC_Program", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVCC_Program)
            Me.columnVCC_Erase = New Global.System.Data.DataColumn("VCC_Erase", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVCC_Erase)
            Me.columnVCC_ID = New Global.System.Data.DataColumn("VCC_ID", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVCC_ID)
            Me.columnVCC_Protect = New Global.System.Data.DataColumn("VCC_Protect", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVCC_Protect)
            Me.columnVCC_Unprotect = New Global.System.Data.DataColumn("VCC_Unprotect", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVCC_Unprotect)
            Me.columnVCCIO = New Global.System.Data.DataColumn("VCCIO", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVCCIO)
            Me.columnVHH_Read = New Global.System.Data.DataColumn("VHH_Read", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVHH_Read)
            Me.columnVHH_Program = New Global.System.Data.DataColumn("VHH_Program", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVHH_Program)
            Me.columnVHH_Erase = New Global.System.Data.DataColumn("VHH_Erase", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVHH_Erase)
            Me.columnVHH_ID = New Global.System.Data.DataColumn("VHH_ID", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVHH_ID)
            Me.columnVHH_Protect = New Global.System.Data.DataColumn("VHH_Protect", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVHH_Protect)
            Me.columnVHH_Unprotect = New Global.System.Data.DataColumn("VHH_Unprotect", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVHH_Unprotect)
            Me.columnVPP_Read = New Global.System.Data.DataColumn("VPP_Read", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVPP_Read)
            Me.columnVPP_Program = New Global.System.Data.DataColumn("VPP_Program", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVPP_Program)
            Me.columnVPP_Erase = New Global.System.Data.DataColumn("VPP_Erase", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVPP_Erase)
            Me.columnVPP_ID = New Global.System.Data.DataColumn("VPP_ID", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVPP_ID)
            Me.columnVPP_Protect = New Global.System.Data.DataColumn("VPP_Protect", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVPP_Protect)
            Me.columnVPP_Unprotect = New Global.System.Data.DataColumn("VPP_Unprotect", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVPP_Unprotect)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnDCSettingsID}, true))
            Me.columnDCSettingsID.AutoIncrement = true
            Me.columnDCSettingsID.AllowDBNull = false
            Me.columnDCSettingsID.Unique = true
            Me.columnName.MaxLength = 80
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewDCSettingsRow() As DCSettingsRow
            Return CType(Me.NewRow,DCSettingsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New DCSettingsRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(DCSettingsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.DCSettingsRowChangedEvent) Is Nothing) Then
                RaiseEvent DCSettingsRowChanged(Me, New DCSettingsRowChangeEvent(CType(e.Row,DCSettingsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.DCSettingsRowChangingEvent) Is Nothing) Then
                RaiseEvent DCSettingsRowChanging(Me, New DCSettingsRowChangeEvent(CType(e.Row,DCSettingsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.DCSettingsRowDeletedEvent) Is Nothing) Then
                RaiseEvent DCSettingsRowDeleted(Me, New DCSettingsRowChangeEvent(CType(e.Row,DCSettingsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.DCSettingsRowDeletingEvent) Is Nothing) Then
                RaiseEvent DCSettingsRowDeleting(Me, New DCSettingsRowChangeEvent(CType(e.Row,DCSettingsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveDCSettingsRow(ByVal row As DCSettingsRow)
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
            attribute2.FixedValue = "DCSettingsDataTable"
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
    Partial Public Class ManufacturerDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnManufacturerID As Global.System.Data.DataColumn
        
        Private columnName As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "Manufacturer"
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
        Public ReadOnly Property ManufacturerIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnManufacturerID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnName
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As ManufacturerRow
            Get
                Return CType(Me.Rows(index),ManufacturerRow)
            End Get
        End Property
        
        Public Event ManufacturerRowChanging As ManufacturerRowChangeEventHandler
        
        Public Event ManufacturerRowChanged As ManufacturerRowChangeEventHandler
        
        Public Event ManufacturerRowDeleting As ManufacturerRowChangeEventHandler
        
        Public Event ManufacturerRowDeleted As ManufacturerRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddManufacturerRow(ByVal row As ManufacturerRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddManufacturerRow(ByVal Name As String) As ManufacturerRow
            Dim rowManufacturerRow As ManufacturerRow = CType(Me.NewRow,ManufacturerRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, Name}
            rowManufacturerRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowManufacturerRow)
            Return rowManufacturerRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByManufacturerID(ByVal ManufacturerID As Integer) As ManufacturerRow
            Return CType(Me.Rows.Find(New Object() {ManufacturerID}),ManufacturerRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ManufacturerDataTable = CType(MyBase.Clone,ManufacturerDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ManufacturerDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnManufacturerID = MyBase.Columns("ManufacturerID")
            Me.columnName = MyBase.Columns("Name")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnManufacturerID = New Global.System.Data.DataColumn("ManufacturerID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnManufacturerID)
            Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnName)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnManufacturerID}, true))
            Me.columnManufacturerID.AutoIncrement = true
            Me.columnManufacturerID.AllowDBNull = false
            Me.columnManufacturerID.Unique = true
            Me.columnName.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewManufacturerRow() As ManufacturerRow
            Return CType(Me.NewRow,ManufacturerRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ManufacturerRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ManufacturerRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ManufacturerRowChangedEvent) Is Nothing) Then
                RaiseEvent ManufacturerRowChanged(Me, New ManufacturerRowChangeEvent(CType(e.Row,ManufacturerRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ManufacturerRowChangingEvent) Is Nothing) Then
                RaiseEvent ManufacturerRowChanging(Me, New ManufacturerRowChangeEvent(CType(e.Row,ManufacturerRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ManufacturerRowDeletedEvent) Is Nothing) Then
                RaiseEvent ManufacturerRowDeleted(Me, New ManufacturerRowChangeEvent(CType(e.Row,ManufacturerRow), e.Action))
            End If
        End Sub
        
    End Class
    
End Class
