Option Strict Off
Option Explicit On

Partial Public Class ChipDBDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class DCSettingsRow
        Inherits Global.System.Data.DataRow
        
        Private tableDCSettings As DCSettingsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VCC_Program() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VCC_ProgramColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VCC_Program in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VCC_ProgramColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VCC_Erase() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VCC_EraseColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VCC_Erase in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VCC_EraseColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VCC_ID() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VCC_IDColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VCC_ID in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VCC_IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VCC_Protect() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VCC_ProtectColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VCC_Protect in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VCC_ProtectColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VCC_Unprotect() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VCC_UnprotectColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VCC_Unprotect in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VCC_UnprotectColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VCCIO() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VCCIOColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VCCIO in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VCCIOColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VHH_Read() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VHH_ReadColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VHH_Read in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VHH_ReadColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VHH_Program() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VHH_ProgramColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VHH_Program in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VHH_ProgramColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VHH_Erase() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VHH_EraseColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VHH_Erase in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VHH_EraseColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VHH_ID() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VHH_IDColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VHH_ID in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VHH_IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VHH_Protect() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VHH_ProtectColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VHH_Protect in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VHH_ProtectColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VHH_Unprotect() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VHH_UnprotectColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VHH_Unprotect in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VHH_UnprotectColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VPP_Read() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VPP_ReadColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VPP_Read in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VPP_ReadColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VPP_Program() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VPP_ProgramColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VPP_Program in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VPP_ProgramColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VPP_Erase() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VPP_EraseColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VPP_Erase in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VPP_EraseColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VPP_ID() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VPP_IDColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VPP_ID in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VPP_IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VPP_Protect() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VPP_ProtectColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VPP_Protect in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VPP_ProtectColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VPP_Unprotect() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VPP_UnprotectColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VPP_Unprotect in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VPP_UnprotectColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNameNull()
            Me(Me.tableDCSettings.NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVCC_ReadNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VCC_ReadColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVCC_ReadNull()
            Me(Me.tableDCSettings.VCC_ReadColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVCC_VerifyminNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VCC_VerifyminColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVCC_VerifyminNull()
            Me(Me.tableDCSettings.VCC_VerifyminColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVCC_VerifymaxNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VCC_VerifymaxColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVCC_VerifymaxNull()
            Me(Me.tableDCSettings.VCC_VerifymaxColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVCC_ProgramNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VCC_ProgramColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVCC_ProgramNull()
            Me(Me.tableDCSettings.VCC_ProgramColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVCC_EraseNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VCC_EraseColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVCC_EraseNull()
            Me(Me.tableDCSettings.VCC_EraseColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVCC_IDNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VCC_IDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVCC_IDNull()
            Me(Me.tableDCSettings.VCC_IDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVCC_ProtectNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VCC_ProtectColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVCC_ProtectNull()
            Me(Me.tableDCSettings.VCC_ProtectColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVCC_UnprotectNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VCC_UnprotectColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVCC_UnprotectNull()
            Me(Me.tableDCSettings.VCC_UnprotectColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVCCIONull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VCCIOColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVCCIONull()
            Me(Me.tableDCSettings.VCCIOColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVHH_ReadNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VHH_ReadColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVHH_ReadNull()
            Me(Me.tableDCSettings.VHH_ReadColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVHH_ProgramNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VHH_ProgramColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVHH_ProgramNull()
            Me(Me.tableDCSettings.VHH_ProgramColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVHH_EraseNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VHH_EraseColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVHH_EraseNull()
            Me(Me.tableDCSettings.VHH_EraseColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVHH_IDNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VHH_IDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVHH_IDNull()
            Me(Me.tableDCSettings.VHH_IDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVHH_ProtectNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VHH_ProtectColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVHH_ProtectNull()
            Me(Me.tableDCSettings.VHH_ProtectColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVHH_UnprotectNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VHH_UnprotectColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVHH_UnprotectNull()
            Me(Me.tableDCSettings.VHH_UnprotectColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVPP_ReadNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VPP_ReadColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVPP_ReadNull()
            Me(Me.tableDCSettings.VPP_ReadColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVPP_ProgramNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VPP_ProgramColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVPP_ProgramNull()
            Me(Me.tableDCSettings.VPP_ProgramColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVPP_EraseNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VPP_EraseColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVPP_EraseNull()
            Me(Me.tableDCSettings.VPP_EraseColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVPP_IDNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VPP_IDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVPP_IDNull()
            Me(Me.tableDCSettings.VPP_IDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVPP_ProtectNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VPP_ProtectColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVPP_ProtectNull()
            Me(Me.tableDCSettings.VPP_ProtectColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVPP_UnprotectNull() As Boolean
            Return Me.IsNull(Me.tableDCSettings.VPP_UnprotectColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVPP_UnprotectNull()
            Me(Me.tableDCSettings.VPP_UnprotectColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetChipVariantRows() As ChipVariantRow()
            Return CType(Me.GetChildRows(Me.Table.ChildRelations("DCSettingsChipVariant")),ChipVariantRow())
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ManufacturerRow
        Inherits Global.System.Data.DataRow
        
        Private tableManufacturer As ManufacturerDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableManufacturer = CType(Me.Table,ManufacturerDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ManufacturerID() As Integer
            Get
                Return CType(Me(Me.tableManufacturer.ManufacturerIDColumn),Integer)
            End Get
            Set
                Me(Me.tableManufacturer.ManufacturerIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableManufacturer.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Name in Tabelle Manufacturer ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableManufacturer.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tableManufacturer.NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNameNull()
            Me(Me.tableManufacturer.NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetChipRows() As ChipRow()
            Return CType(Me.GetChildRows(Me.Table.ChildRelations("ManufacturerChip")),ChipRow())
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ModeBitRow
        Inherits Global.System.Data.DataRow
        
        Private tableModeBit As ModeBitDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableModeBit = CType(Me.Table,ModeBitDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ModeBitsID() As Integer
            Get
                Return CType(Me(Me.tableModeBit.ModeBitsIDColumn),Integer)
            End Get
            Set
                Me(Me.tableModeBit.ModeBitsIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property BitID() As Integer
            Get
                Return CType(Me(Me.tableModeBit.BitIDColumn),Integer)
            End Get
            Set
                Me(Me.tableModeBit.BitIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Data() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableModeBit.DataColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Data in Tabelle ModeBit ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableModeBit.DataColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ModeBitsRow() As ModeBitsRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("ModeBitsModeBit")),ModeBitsRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("ModeBitsModeBit"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDataNull() As Boolean
            Return Me.IsNull(Me.tableModeBit.DataColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDataNull()
            Me(Me.tableModeBit.DataColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ModeBitsRow
        Inherits Global.System.Data.DataRow
        
        Private tableModeBits As ModeBitsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableModeBits = CType(Me.Table,ModeBitsDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ModeBitsID() As Integer
            Get
                Return CType(Me(Me.tableModeBits.ModeBitsIDColumn),Integer)
            End Get
            Set
                Me(Me.tableModeBits.ModeBitsIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableModeBits.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Name in Tabelle ModeBits ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableModeBits.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tableModeBits.NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNameNull()
            Me(Me.tableModeBits.NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetChipMethodRows() As ChipMethodRow()
            Return CType(Me.GetChildRows(Me.Table.ChildRelations("ModeBitsProgramChip")),ChipMethodRow())
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetModeBitRows() As ModeBitRow()
            Return CType(Me.GetChildRows(Me.Table.ChildRelations("ModeBitsModeBit")),ModeBitRow())
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class PackageRow
        Inherits Global.System.Data.DataRow
        
        Private tablePackage As PackageDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablePackage = CType(Me.Table,PackageDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PackageID() As Integer
            Get
                Return CType(Me(Me.tablePackage.PackageIDColumn),Integer)
            End Get
            Set
                Me(Me.tablePackage.PackageIDColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
