Option Strict Off
Option Explicit On

Partial Public Class ChipDBDataSet
    Inherits Global.System.Data.DataSet
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class ChipRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetProtectChipIDNull()
            Me(Me.tableChip.ProtectChipIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsUnprotectChipIDNull() As Boolean
            Return Me.IsNull(Me.tableChip.UnprotectChipIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetUnprotectChipIDNull()
            Me(Me.tableChip.UnprotectChipIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsCommentsInternNull() As Boolean
            Return Me.IsNull(Me.tableChip.CommentsInternColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetCommentsInternNull()
            Me(Me.tableChip.CommentsInternColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsCommentsUserNull() As Boolean
            Return Me.IsNull(Me.tableChip.CommentsUserColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetCommentsUserNull()
            Me(Me.tableChip.CommentsUserColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsBitsPerAddressNull() As Boolean
            Return Me.IsNull(Me.tableChip.BitsPerAddressColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetBitsPerAddressNull()
            Me(Me.tableChip.BitsPerAddressColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsUcpFirmwareFileNull() As Boolean
            Return Me.IsNull(Me.tableChip.UcpFirmwareFileColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetUcpFirmwareFileNull()
            Me(Me.tableChip.UcpFirmwareFileColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetChipVariantRows() As ChipVariantRow()
            Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("ChipChipVariant")),ChipVariantRow())
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ChipMethodRow
        Inherits Global.System.Data.DataRow
        
        Private tableChipMethod As ChipMethodDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableChipMethod = CType(Me.Table,ChipMethodDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MethodID() As Integer
            Get
                Return CType(Me(Me.tableChipMethod.MethodIDColumn),Integer)
            End Get
            Set
                Me(Me.tableChipMethod.MethodIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableChipMethod.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Name in Tabelle ChipMethod ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChipMethod.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MethodType() As Short
            Get
                Try 
                    Return CType(Me(Me.tableChipMethod.MethodTypeColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte MethodType in Tabelle ChipMethod ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChipMethod.MethodTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MethodByte() As Byte
            Get
                Try 
                    Return CType(Me(Me.tableChipMethod.MethodByteColumn),Byte)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte MethodByte in Tabelle ChipMethod ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChipMethod.MethodByteColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property WaitTime() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChipMethod.WaitTimeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte WaitTime in Tabelle ChipMethod ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChipMethod.WaitTimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PageBytes() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChipMethod.PageBytesColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte PageBytes in Tabelle ChipMethod ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChipMethod.PageBytesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SequenceID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChipMethod.SequenceIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte SequenceID in Tabelle ChipMethod ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChipMethod.SequenceIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ModeBitsID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChipMethod.ModeBitsIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte ModeBitsID in Tabelle ChipMethod ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChipMethod.ModeBitsIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DataPolling() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableChipMethod.DataPollingColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte DataPolling in Tabelle ChipMethod ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChipMethod.DataPollingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MaxPollingTime() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChipMethod.MaxPollingTimeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte MaxPollingTime in Tabelle ChipMethod ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChipMethod.MaxPollingTimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SeqNumberBits() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChipMethod.SeqNumberBitsColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte SeqNumberBits in Tabelle ChipMethod ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChipMethod.SeqNumberBitsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ModeBitsRow() As ModeBitsRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("ModeBitsProgramChip")),ModeBitsRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("ModeBitsProgramChip"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SequenceRow() As SequenceRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("SequenceProgramChip")),SequenceRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("SequenceProgramChip"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tableChipMethod.NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNameNull()
            Me(Me.tableChipMethod.NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsMethodTypeNull() As Boolean
            Return Me.IsNull(Me.tableChipMethod.MethodTypeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetMethodTypeNull()
            Me(Me.tableChipMethod.MethodTypeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsMethodByteNull() As Boolean
            Return Me.IsNull(Me.tableChipMethod.MethodByteColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetMethodByteNull()
            Me(Me.tableChipMethod.MethodByteColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsWaitTimeNull() As Boolean
            Return Me.IsNull(Me.tableChipMethod.WaitTimeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetWaitTimeNull()
            Me(Me.tableChipMethod.WaitTimeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsPageBytesNull() As Boolean
            Return Me.IsNull(Me.tableChipMethod.PageBytesColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetPageBytesNull()
            Me(Me.tableChipMethod.PageBytesColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSequenceIDNull() As Boolean
            Return Me.IsNull(Me.tableChipMethod.SequenceIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSequenceIDNull()
            Me(Me.tableChipMethod.SequenceIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsModeBitsIDNull() As Boolean
            Return Me.IsNull(Me.tableChipMethod.ModeBitsIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetModeBitsIDNull()
            Me(Me.tableChipMethod.ModeBitsIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDataPollingNull() As Boolean
            Return Me.IsNull(Me.tableChipMethod.DataPollingColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDataPollingNull()
            Me(Me.tableChipMethod.DataPollingColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsMaxPollingTimeNull() As Boolean
            Return Me.IsNull(Me.tableChipMethod.MaxPollingTimeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetMaxPollingTimeNull()
            Me(Me.tableChipMethod.MaxPollingTimeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSeqNumberBitsNull() As Boolean
            Return Me.IsNull(Me.tableChipMethod.SeqNumberBitsColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSeqNumberBitsNull()
            Me(Me.tableChipMethod.SeqNumberBitsColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ChipVariantRow
        Inherits Global.System.Data.DataRow
        
        Private tableChipVariant As ChipVariantDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableChipVariant = CType(Me.Table,ChipVariantDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ChipVariantID() As Integer
            Get
                Return CType(Me(Me.tableChipVariant.ChipVariantIDColumn),Integer)
            End Get
            Set
                Me(Me.tableChipVariant.ChipVariantIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ChipID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChipVariant.ChipIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte ChipID in Tabelle ChipVariant ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChipVariant.ChipIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableChipVariant.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Name in Tabelle ChipVariant ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChipVariant.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PinConnectID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChipVariant.PinConnectIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte PinConnectID in Tabelle ChipVariant ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChipVariant.PinConnectIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DCSettingsID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChipVariant.DCSettingsIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte DCSettingsID in Tabelle ChipVariant ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChipVariant.DCSettingsIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PackageID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChipVariant.PackageIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte PackageID in Tabelle ChipVariant ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChipVariant.PackageIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property CurrentMax() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableChipVariant.CurrentMaxColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte CurrentMax in Tabelle ChipVariant ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableChipVariant.CurrentMaxColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ChipRow() As ChipRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("ChipChipVariant")),ChipRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("ChipChipVariant"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DCSettingsRow() As DCSettingsRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("DCSettingsChipVariant")),DCSettingsRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("DCSettingsChipVariant"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PackageRow() As PackageRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("PackageChipVariant")),PackageRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("PackageChipVariant"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PinConnectionRow() As PinConnectionRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("PinConnectionChipVariant")),PinConnectionRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("PinConnectionChipVariant"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsChipIDNull() As Boolean
            Return Me.IsNull(Me.tableChipVariant.ChipIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetChipIDNull()
            Me(Me.tableChipVariant.ChipIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tableChipVariant.NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNameNull()
            Me(Me.tableChipVariant.NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsPinConnectIDNull() As Boolean
            Return Me.IsNull(Me.tableChipVariant.PinConnectIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetPinConnectIDNull()
            Me(Me.tableChipVariant.PinConnectIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDCSettingsIDNull() As Boolean
            Return Me.IsNull(Me.tableChipVariant.DCSettingsIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDCSettingsIDNull()
            Me(Me.tableChipVariant.DCSettingsIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsPackageIDNull() As Boolean
            Return Me.IsNull(Me.tableChipVariant.PackageIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetPackageIDNull()
            Me(Me.tableChipVariant.PackageIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsCurrentMaxNull() As Boolean
            Return Me.IsNull(Me.tableChipVariant.CurrentMaxColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetCurrentMaxNull()
            Me(Me.tableChipVariant.CurrentMaxColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetChipVariantListRows() As ChipVariantListRow()
            Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("ChipVariantChipVariantList")),ChipVariantListRow())
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetProgSupportRows() As ProgSupportRow()
            Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("ChipVariantProgSupport")),ProgSupportRow())
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetSignatureRows() As SignatureRow()
            Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("ChipVariantSignature")),SignatureRow())
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ChipVariantListRow
        Inherits Global.System.Data.DataRow
        
        Private tableChipVariantList As ChipVariantListDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableChipVariantList = CType(Me.Table,ChipVariantListDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ChipVariantID() As Integer
            Get
                Return CType(Me(Me.tableChipVariantList.ChipVariantIDColumn),Integer)
            End Get
            Set
                Me(Me.tableChipVariantList.ChipVariantIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Return CType(Me(Me.tableChipVariantList.NameColumn),String)
            End Get
            Set
                Me(Me.tableChipVariantList.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ChipVariantRow() As ChipVariantRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("ChipVariantChipVariantList")),ChipVariantRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("ChipVariantChipVariantList"))
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class DCSettingsRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableDCSettings = CType(Me.Table,DCSettingsDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DCSettingsID() As Integer
            Get
                Return CType(Me(Me.tableDCSettings.DCSettingsIDColumn),Integer)
            End Get
            Set
                Me(Me.tableDCSettings.DCSettingsIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Name in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VCC_Read() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VCC_ReadColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VCC_Read in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VCC_ReadColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VCC_Verifymin() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VCC_VerifyminColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VCC_Verifymin in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VCC_VerifyminColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property VCC_Verifymax() As Double
            Get
                Try 
                    Return CType(Me(Me.tableDCSettings.VCC_VerifymaxColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte VCC_Verifymax in Tabelle DCSettings ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDCSettings.VCC_VerifymaxColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
