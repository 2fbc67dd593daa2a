Partial Public Class ChipDBDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class PackageRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tablePackage.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Name in Tabelle Package ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePackage.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tablePackage.NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNameNull()
            Me(Me.tablePackage.NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetChipVariantRows() As ChipVariantRow()
            Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("PackageChipVariant")),ChipVariantRow())
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class PinConnectRow
        Inherits Global.System.Data.DataRow
        
        Private tablePinConnect As PinConnectDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablePinConnect = CType(Me.Table,PinConnectDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PinConnectID() As Integer
            Get
                Return CType(Me(Me.tablePinConnect.PinConnectIDColumn),Integer)
            End Get
            Set
                Me(Me.tablePinConnect.PinConnectIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PinNumber() As Integer
            Get
                Return CType(Me(Me.tablePinConnect.PinNumberColumn),Integer)
            End Get
            Set
                Me(Me.tablePinConnect.PinNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PinModeID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablePinConnect.PinModeIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte PinModeID in Tabelle PinConnect ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePinConnect.PinModeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PinConnectionRow() As PinConnectionRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("PinConnectionPinConnect")),PinConnectionRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("PinConnectionPinConnect"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PinModeRow() As PinModeRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("PinConPinConnect")),PinModeRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("PinConPinConnect"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsPinModeIDNull() As Boolean
            Return Me.IsNull(Me.tablePinConnect.PinModeIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetPinModeIDNull()
            Me(Me.tablePinConnect.PinModeIDColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class PinConnectionRow
        Inherits Global.System.Data.DataRow
        
        Private tablePinConnection As PinConnectionDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablePinConnection = CType(Me.Table,PinConnectionDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PinConnectID() As Integer
            Get
                Return CType(Me(Me.tablePinConnection.PinConnectIDColumn),Integer)
            End Get
            Set
                Me(Me.tablePinConnection.PinConnectIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tablePinConnection.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Name in Tabelle PinConnection ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePinConnection.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property RdyBsyPin() As Byte
            Get
                Try 
                    Return CType(Me(Me.tablePinConnection.RdyBsyPinColumn),Byte)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte RdyBsyPin in Tabelle PinConnection ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePinConnection.RdyBsyPinColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PinCount() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablePinConnection.PinCountColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte PinCount in Tabelle PinConnection ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePinConnection.PinCountColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PositionPin1() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablePinConnection.PositionPin1Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte PositionPin1 in Tabelle PinConnection ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePinConnection.PositionPin1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tablePinConnection.NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNameNull()
            Me(Me.tablePinConnection.NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsRdyBsyPinNull() As Boolean
            Return Me.IsNull(Me.tablePinConnection.RdyBsyPinColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetRdyBsyPinNull()
            Me(Me.tablePinConnection.RdyBsyPinColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsPinCountNull() As Boolean
            Return Me.IsNull(Me.tablePinConnection.PinCountColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetPinCountNull()
            Me(Me.tablePinConnection.PinCountColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsPositionPin1Null() As Boolean
            Return Me.IsNull(Me.tablePinConnection.PositionPin1Column)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetPositionPin1Null()
            Me(Me.tablePinConnection.PositionPin1Column) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetChipVariantRows() As ChipVariantRow()
            Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("PinConnectionChipVariant")),ChipVariantRow())
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetPinConnectRows() As PinConnectRow()
            Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("PinConnectionPinConnect")),PinConnectRow())
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class PinModeRow
        Inherits Global.System.Data.DataRow
        
        Private tablePinMode As PinModeDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablePinMode = CType(Me.Table,PinModeDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PinModeID() As Integer
            Get
                Return CType(Me(Me.tablePinMode.PinModeIDColumn),Integer)
            End Get
            Set
                Me(Me.tablePinMode.PinModeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tablePinMode.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Name in Tabelle PinMode ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePinMode.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Code() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablePinMode.CodeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Code in Tabelle PinMode ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePinMode.CodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tablePinMode.NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNameNull()
            Me(Me.tablePinMode.NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsCodeNull() As Boolean
            Return Me.IsNull(Me.tablePinMode.CodeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetCodeNull()
            Me(Me.tablePinMode.CodeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetPinConnectRows() As PinConnectRow()
            Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("PinConPinConnect")),PinConnectRow())
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class ProgrammerRow
        Inherits Global.System.Data.DataRow
        
        Private tableProgrammer As ProgrammerDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableProgrammer = CType(Me.Table,ProgrammerDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ProgrammerID() As Integer
            Get
                Return CType(Me(Me.tableProgrammer.ProgrammerIDColumn),Integer)
            End Get
            Set
                Me(Me.tableProgrammer.ProgrammerIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableProgrammer.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Name in Tabelle Programmer ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProgrammer.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SocketPins() As Short
            Get
                Try 
                    Return CType(Me(Me.tableProgrammer.SocketPinsColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte SocketPins in Tabelle Programmer ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProgrammer.SocketPinsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tableProgrammer.NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNameNull()
            Me(Me.tableProgrammer.NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSocketPinsNull() As Boolean
            Return Me.IsNull(Me.tableProgrammer.SocketPinsColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSocketPinsNull()
            Me(Me.tableProgrammer.SocketPinsColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetProgSupportRows() As ProgSupportRow()
            Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("ProgrammerProgSupport")),ProgSupportRow())
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class ProgSupportRow
        Inherits Global.System.Data.DataRow
        
        Private tableProgSupport As ProgSupportDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableProgSupport = CType(Me.Table,ProgSupportDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ChipVariantID() As Integer
            Get
                Return CType(Me(Me.tableProgSupport.ChipVariantIDColumn),Integer)
            End Get
            Set
                Me(Me.tableProgSupport.ChipVariantIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ProgrammerID() As Integer
            Get
                Return CType(Me(Me.tableProgSupport.ProgrammerIDColumn),Integer)
            End Get
            Set
                Me(Me.tableProgSupport.ProgrammerIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SupportStateID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableProgSupport.SupportStateIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte SupportStateID in Tabelle ProgSupport ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProgSupport.SupportStateIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property AdapterID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableProgSupport.AdapterIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte AdapterID in Tabelle ProgSupport ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProgSupport.AdapterIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property CommentsIntern() As String
            Get
                Try 
                    Return CType(Me(Me.tableProgSupport.CommentsInternColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte CommentsIntern in Tabelle ProgSupport ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProgSupport.CommentsInternColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property CommentsUser() As String
            Get
                Try 
                    Return CType(Me(Me.tableProgSupport.CommentsUserColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte CommentsUser in Tabelle ProgSupport ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProgSupport.CommentsUserColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property AdapterRow() As AdapterRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("AdapterProgSupport")),AdapterRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("AdapterProgSupport"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ChipVariantRow() As ChipVariantRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("ChipVariantProgSupport")),ChipVariantRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("ChipVariantProgSupport"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ProgrammerRow() As ProgrammerRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("ProgrammerProgSupport")),ProgrammerRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("ProgrammerProgSupport"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SupportStateRow() As SupportStateRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("SupportStateProgSupport")),SupportStateRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("SupportStateProgSupport"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSupportStateIDNull() As Boolean
            Return Me.IsNull(Me.tableProgSupport.SupportStateIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSupportStateIDNull()
            Me(Me.tableProgSupport.SupportStateIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsAdapterIDNull() As Boolean
            Return Me.IsNull(Me.tableProgSupport.AdapterIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetAdapterIDNull()
            Me(Me.tableProgSupport.AdapterIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsCommentsInternNull() As Boolean
            Return Me.IsNull(Me.tableProgSupport.CommentsInternColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetCommentsInternNull()
            Me(Me.tableProgSupport.CommentsInternColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsCommentsUserNull() As Boolean
            Return Me.IsNull(Me.tableProgSupport.CommentsUserColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetCommentsUserNull()
            Me(Me.tableProgSupport.CommentsUserColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class SeqStepRow
        Inherits Global.System.Data.DataRow
        
        Private tableSeqStep As SeqStepDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableSeqStep = CType(Me.Table,SeqStepDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SequenceID() As Integer
            Get
                Return CType(Me(Me.tableSeqStep.SequenceIDColumn),Integer)
            End Get
            Set
                Me(Me.tableSeqStep.SequenceIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property StepID() As Integer
            Get
                Return CType(Me(Me.tableSeqStep.StepIDColumn),Integer)
            End Get
            Set
                Me(Me.tableSeqStep.StepIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Address() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableSeqStep.AddressColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Address in Tabelle SeqStep ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSeqStep.AddressColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Data() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableSeqStep.DataColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Data in Tabelle SeqStep ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSeqStep.DataColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SequenceRow() As SequenceRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("SequenceSeqStep")),SequenceRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("SequenceSeqStep"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsAddressNull() As Boolean
            Return Me.IsNull(Me.tableSeqStep.AddressColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetAddressNull()
            Me(Me.tableSeqStep.AddressColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDataNull() As Boolean
            Return Me.IsNull(Me.tableSeqStep.DataColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDataNull()
            Me(Me.tableSeqStep.DataColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class SequenceRow
        Inherits Global.System.Data.DataRow
        
        Private tableSequence As SequenceDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableSequence = CType(Me.Table,SequenceDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SequenceID() As Integer
            Get
                Return CType(Me(Me.tableSequence.SequenceIDColumn),Integer)
            End Get
            Set
                Me(Me.tableSequence.SequenceIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableSequence.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Name in Tabelle Sequence ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSequence.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tableSequence.NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNameNull()
            Me(Me.tableSequence.NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetChipMethodRows() As ChipMethodRow()
            Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("SequenceProgramChip")),ChipMethodRow())
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetSeqStepRows() As SeqStepRow()
            Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("SequenceSeqStep")),SeqStepRow())
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class SignatureRow
        Inherits Global.System.Data.DataRow
        
        Private tableSignature As SignatureDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableSignature = CType(Me.Table,SignatureDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ChipVariantID() As Integer
            Get
                Return CType(Me(Me.tableSignature.ChipVariantIDColumn),Integer)
            End Get
            Set
                Me(Me.tableSignature.ChipVariantIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Address() As Integer
            Get
                Return CType(Me(Me.tableSignature.AddressColumn),Integer)
            End Get
            Set
                Me(Me.tableSignature.AddressColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
