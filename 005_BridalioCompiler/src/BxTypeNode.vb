Imports System.Windows.Forms

Public Class BxTypeNode

#Region "Member"
  Friend m_parent As BxTypeNode
  Private m_forTemporaryUse As Boolean

  Private m_Flags As BxTypeNodeID
  Public m_Name As String = String.Empty
#End Region

#Region "Events"
  Public Event MemorySizeChanged As EventHandler
  Public Event MemorySpaceChanged As EventHandler
 #End Region

#Region "Properties"
  Public Property Parent() As BxTypeNode
    Get
      Return m_parent
    End Get
    Friend Set(ByVal value As BxTypeNode)
      m_parent = value
    End Set
  End Property
  Public Property Name() As String
    Get
      Return m_Name
    End Get
    Set(ByVal value As String)
      m_Name = value
    End Set
  End Property
  Public ReadOnly Property Flags() As BxTypeNodeID
    Get
      Return m_Flags
    End Get
  End Property

  Private m_IsRegister As Boolean
  Public ReadOnly Property IsRegister() As Boolean
    Get
      Return m_IsRegister
    End Get
  End Property
  Public Sub SetFlags(ByVal value As BxTypeNodeID)
    m_Flags = value
  End Sub
  Public Property ForTemporaryUse() As Boolean
    Get
      Return m_forTemporaryUse
    End Get
    Set(ByVal value As Boolean)
      m_forTemporaryUse = value
    End Set
  End Property
  Protected m_memorySpace As BxOmf51MemorySpace
  Public Property MemorySpace() As BxOmf51MemorySpace
    Get
      Return m_memorySpace
    End Get
    Set(ByVal value As BxOmf51MemorySpace)
      If value <> m_memorySpace Then
        m_memorySpace = value
        OnMemorySpaceChanged(EventArgs.Empty)
      End If
    End Set
  End Property
  Private m_MemoryOffset As UInt16
  ''' <summary> Der DatenSpeicher-Offset von allen BxTypeNode's
  ''' im System. </summary>
  <CLSCompliant(False)> _
  Public Property MemoryOffset() As UInt16
    Get
      Return m_MemoryOffset
    End Get
    Friend Set(ByVal value As UInt16)
      m_MemoryOffset = value
    End Set
  End Property
  Public ReadOnly Property MemOffByte() As Byte
    Get
      ' Meant for offsets 0..255, such as SFR and bit addresses. A larger offset does not fit in a
      ' Byte.
      Return CType(m_MemoryOffset, Byte)
    End Get
  End Property

  Protected m_memorySize As Integer
  Public Property MemorySize() As Integer
    Get
      Return m_memorySize
    End Get
    Set(ByVal value As Integer)
      If value <> m_memorySize Then
        m_memorySize = value
        RaiseEvent MemorySizeChanged(Me, EventArgs.Empty)
      End If
    End Set
  End Property
  Public ReadOnly Property MemorySizeInByte() As Integer
    Get
      ' MemorySize counts bits. This rounds up to whole bytes: 1 bit gives 1, 8 gives 1, 9 gives
      ' 2, 16 gives 2, 0 gives 0.
      Return CInt(Math.Ceiling(MemorySize / 8))
    End Get
  End Property

  <CLSCompliant(False)> _
  Protected m_SegmentID As UInt16
  Friend Property SegmentID() As UInt16
    Get
      Return m_SegmentID
    End Get
    Set(ByVal value As UInt16)
      m_SegmentID = value
    End Set
  End Property


#End Region

#Region "Default Instances"
  Private Shared m_void As BxTypeNode
  Public Shared ReadOnly Property Void() As BxTypeNode
    Get
      If m_void Is Nothing Then
        m_void = New BxTypeNode()
        ' Incomplete makes IsComplete return False for void.
        m_void.SetFlags(BxTypeNodeID.Void Or BxTypeNodeID.Incomplete)
        m_void.m_memorySize = 0
        m_void.m_memorySpace = BxOmf51MemorySpace.Unknown
        m_void.Name = L10n.str("voidType")
      End If
      ' Void, StringLiteral and ConstInteger return a clone, so callers may change flags or size
      ' without touching the cached prototype.
      Return m_void.Clone
    End Get
  End Property

  Private Shared m_stringLiteral As BxTypeNode
  Public Shared ReadOnly Property StringLiteral() As BxTypeNode
    Get
      If m_stringLiteral Is Nothing Then
        m_stringLiteral = New BxTypeNode()
        m_stringLiteral.SetFlags( _
            BxTypeNodeID.Character Or _
            BxTypeNodeID.Array Or _
            BxTypeNodeID.Derived Or _
            BxTypeNodeID.Const Or _
            BxTypeNodeID.Aggregate)
      End If
      Return m_stringLiteral.Clone()
    End Get
  End Property
  Private Shared m_Uint16ReturnValue As BxTypeNode
  Public Shared ReadOnly Property Uint16ReturnValue() As BxTypeNode
    Get
      If m_Uint16ReturnValue Is Nothing Then
        m_Uint16ReturnValue = New BxTypeNode()
        m_Uint16ReturnValue.SetFlags( _
            BxTypeNodeID.Integer Or _
            BxTypeNodeID.Unsigned Or _
            BxTypeNodeID.BaseType Or _
            BxTypeNodeID.Arithmetic Or _
            BxTypeNodeID.Scalar Or _
            BxTypeNodeID.Absolute)
        m_Uint16ReturnValue.MemorySize = 16
        ' 16 bits at offset 6 occupy data bytes 6 and 7. IsRegister marks this fixed location as a
        ' register.
        m_Uint16ReturnValue.MemoryOffset = 6
        m_Uint16ReturnValue.m_memorySpace = BxOmf51MemorySpace.data
        m_Uint16ReturnValue.m_IsRegister = True
      End If
      ' Uint16ReturnValue, AccumulatorTypeInfo, CarryFlagTypeInfo and BRegisterTypeInfo return the
      ' shared instance itself. A change made through one caller is seen by every other caller.
      Return m_Uint16ReturnValue
    End Get
  End Property
  Private Shared m_accTypeInfo As BxTypeNode
  Public Shared ReadOnly Property AccumulatorTypeInfo() As BxTypeNode
    Get
      If m_accTypeInfo Is Nothing Then
        m_accTypeInfo = New BxTypeNode()
        m_accTypeInfo.SetFlags( _
                  BxTypeNodeID.Integer Or _
                  BxTypeNodeID.Character Or _
                  BxTypeNodeID.Unsigned Or _
                  BxTypeNodeID.BaseType Or _
                  BxTypeNodeID.Arithmetic Or _
                  BxTypeNodeID.Scalar Or _
                  BxTypeNodeID.Absolute)
        m_accTypeInfo.MemorySpace = BxOmf51MemorySpace.sfr
        m_accTypeInfo.MemorySize = 8
        ' &HE0 is the 8051 accumulator SFR address. IsAcc recognises a node by exactly this space
        ' and offset.
        m_accTypeInfo.MemoryOffset = &HE0
      End If
      Return m_accTypeInfo
    End Get
  End Property
  Private Shared m_carryFlagTypeInfo As BxTypeNode
  Public Shared ReadOnly Property CarryFlagTypeInfo() As BxTypeNode
    Get
      If m_carryFlagTypeInfo Is Nothing Then
        m_carryFlagTypeInfo = New BxTypeNode()
        m_carryFlagTypeInfo.SetFlags( _
            BxTypeNodeID.Integer Or _
            BxTypeNodeID.Unsigned Or _
            BxTypeNodeID.BaseType Or _
            BxTypeNodeID.Arithmetic Or _
            BxTypeNodeID.Scalar Or _
            BxTypeNodeID.Absolute)
        m_carryFlagTypeInfo.MemorySpace = BxOmf51MemorySpace.sbit
        m_carryFlagTypeInfo.MemorySize = 1
        ' &HD7 is the bit address of the carry flag (PSW bit 7). IsCarryBit matches this space and
        ' offset.
        m_carryFlagTypeInfo.MemoryOffset = &HD7
      End If
      Return m_carryFlagTypeInfo
    End Get
  End Property
  Private Shared m_constInteger As BxTypeNode
  Public Shared ReadOnly Property ConstInteger() As BxTypeNode
    Get
      If m_constInteger Is Nothing Then
        m_constInteger = New BxTypeNode()
        m_constInteger.SetFlags( _
            BxTypeNodeID.Integer Or _
            BxTypeNodeID.BaseType Or _
            BxTypeNodeID.Arithmetic Or _
            BxTypeNodeID.Scalar Or _
            BxTypeNodeID.Const Or _
            BxTypeNodeID.Absolute)
        m_constInteger.MemorySpace = BxOmf51MemorySpace.constant
        ' A constant occupies no memory, so its size is 0 bits.
        m_constInteger.MemorySize = 0
      End If
      Return m_constInteger.Clone()
    End Get
  End Property

  Private Shared m_bRegisterTypeInfo As BxTypeNode
  Public Shared ReadOnly Property BRegisterTypeInfo() As BxTypeNode
    Get
      If m_bRegisterTypeInfo Is Nothing Then
        m_bRegisterTypeInfo = New BxTypeNode()
        m_bRegisterTypeInfo.SetFlags( _
                BxTypeNodeID.Integer Or _
                BxTypeNodeID.Character Or _
                BxTypeNodeID.Unsigned Or _
                BxTypeNodeID.BaseType Or _
                BxTypeNodeID.Arithmetic Or _
                BxTypeNodeID.Scalar Or _
                BxTypeNodeID.Absolute)
        m_bRegisterTypeInfo.MemorySpace = BxOmf51MemorySpace.sfr
        m_bRegisterTypeInfo.MemorySize = 8
        ' &HF0 is the 8051 B register SFR address.
        m_bRegisterTypeInfo.MemoryOffset = &HF0
      End If
      Return m_bRegisterTypeInfo
    End Get
  End Property
  Public Shared ReadOnly Property TempDataUint8() As BxTypeNode
    Get
      ' A new node is built on every call, so each temporary gets its own instance. The offset
      ' stays 0 and Absolute is not set.
      Dim Retval As New BxTypeNode()
      Retval.m_Flags = BxTypeNodeID.Integer Or _
                       BxTypeNodeID.Character Or _
                       BxTypeNodeID.Unsigned Or _
                       BxTypeNodeID.BaseType Or _
                       BxTypeNodeID.Arithmetic Or _
                       BxTypeNodeID.Scalar
      Retval.m_forTemporaryUse = True
      Retval.m_memorySize = 8
      Retval.m_memorySpace = BxOmf51MemorySpace.Data

      Return Retval
    End Get
  End Property

#End Region

#Region "ToTreeNode"

  Protected Sub AppendMetaNodes(ByVal node As TreeNode)

#Region "Standard-Modifier"
    If (Flags And BxTypeNodeID.Const) = BxTypeNodeID.Const Then
      node.Nodes.Add(New TreeNode(L10n.Str("constKeyword"), 4, 4))
    End If
    If (Flags And BxTypeNodeID.Volatile) = BxTypeNodeID.Volatile Then
      node.Nodes.Add(New TreeNode(L10n.Str("volatileKeyword"), 4, 4))
    End If
    If (Flags And BxTypeNodeID.Restrict) = BxTypeNodeID.Restrict Then
      node.Nodes.Add(New TreeNode(L10n.Str("restrictKeyword"), 4, 4))
    End If
#End Region
#Region "C-Storage"
    If (Flags And BxTypeNodeID.Auto) = BxTypeNodeID.Auto Then
      node.Nodes.Add(New TreeNode(L10n.Str("autoKeyword"), 4, 4))
    End If
    If (Flags And BxTypeNodeID.Extern) = BxTypeNodeID.Extern Then
      node.Nodes.Add(New TreeNode(L10n.Str("externKeyword"), 4, 4))
    End If
    If (Flags And BxTypeNodeID.Register) = BxTypeNodeID.Register Then
      node.Nodes.Add(New TreeNode(L10n.Str("registerKeyword"), 4, 4))
    End If
    If (Flags And BxTypeNodeID.Static) = BxTypeNodeID.Static Then
      node.Nodes.Add(New TreeNode(L10n.Str("staticKeyword"), 4, 4))
    End If
    If (Flags And BxTypeNodeID.Typedef) = BxTypeNodeID.Typedef Then
      node.Nodes.Add(New TreeNode(L10n.Str("typedefKeyword"), 4, 4))
    End If
#End Region
#Region "MemorySpace"
    ' Each memory space is tested as a bit mask. A value containing several of these bits adds one
    ' child node per space.
    If (MemorySpace And BxOmf51MemorySpace.bdata) = BxOmf51MemorySpace.bdata Then
      node.Nodes.Add(New TreeNode(L10n.Str("bdataKeyword"), 4, 4))
    End If
    If (MemorySpace And BxOmf51MemorySpace.code) = BxOmf51MemorySpace.code Then
      node.Nodes.Add(New TreeNode(L10n.Str("codeKeyword"), 4, 4))
    End If
    If (MemorySpace And BxOmf51MemorySpace.data) = BxOmf51MemorySpace.data Then
      node.Nodes.Add(New TreeNode(L10n.Str("dataKeyword"), 4, 4))
    End If
    If (MemorySpace And BxOmf51MemorySpace.idata) = BxOmf51MemorySpace.idata Then
      node.Nodes.Add(New TreeNode(L10n.Str("idataKeyword"), 4, 4))
    End If
    If (MemorySpace And BxOmf51MemorySpace.pdata) = BxOmf51MemorySpace.pdata Then
      node.Nodes.Add(New TreeNode(L10n.Str("pdataKeyword"), 4, 4))
    End If
    If (MemorySpace And BxOmf51MemorySpace.xdata) = BxOmf51MemorySpace.xdata Then
      node.Nodes.Add(New TreeNode(L10n.Str("xdataKeyword"), 4, 4))
    End If
#End Region

  End Sub


  Public Overridable Function ToTreeNode() As TreeNode
    Dim Retval As New TreeNode(Name)
    Retval.SelectedImageKey = "types"
    Retval.ImageKey = "types"

    ' Integer is tested before Character. The accumulator and B register types carry both flags,
    ' so they display as int rather than char. Name stays as the text only when no base flag
    ' matches.
    If (Flags And BxTypeNodeID.Integer) = BxTypeNodeID.Integer Then
      Retval.Text = L10n.Str("intKeyword")
    ElseIf (Flags And BxTypeNodeID.Character) = BxTypeNodeID.Character Then
      Retval.Text = L10n.Str("charKeyword")
    ElseIf (Flags And BxTypeNodeID.Float) = BxTypeNodeID.Float Then
      Retval.Text = L10n.Str("floatKeyword")

    ElseIf (Flags And BxTypeNodeID.Structure) = BxTypeNodeID.Structure Then
      Retval.Text = L10n.Str("structKeyword")
    ElseIf (Flags And BxTypeNodeID.Union) = BxTypeNodeID.Union Then
      Retval.Text = L10n.Str("unionKeyword")
    ElseIf (Flags And BxTypeNodeID.Enum) = BxTypeNodeID.Enum Then
      Retval.Text = L10n.Str("enumKeyword")
    End If
    If (Flags And BxTypeNodeID.Unsigned) = BxTypeNodeID.Unsigned Then
      ' The prefix is added to the text chosen above, giving for example "unsigned int".
      Retval.Text = L10n.Str("unsignedKeyword") & " " & Retval.Text
    End If

    Return Retval
  End Function

#End Region

#Region "c-tor/Clone"
  Public Sub New()
    MyBase.New()

  End Sub

  Public Overridable Function Clone() As BxTypeNode
    Dim Retval As New BxTypeNode()
    Retval.SetFlags(Flags)
    Retval.Name = Name

    ' Parent, ForTemporaryUse and event subscribers are not copied to the clone.
    Retval.m_memorySpace = m_memorySpace
    Retval.MemoryOffset = MemoryOffset
    Retval.m_SegmentID = SegmentID
    Retval.m_memorySize = m_memorySize
    Retval.m_IsRegister = m_IsRegister
    Return Retval
  End Function
#End Region

#Region "Methods"
  Public Function NeedExpConversion(ByVal other As BxTypeNode) As Boolean
    Dim retval As Boolean = True

    If Me.IsUint8 AndAlso other.IsUint8 Then
      retval = False
    End If

    Return retval
  End Function
  ''' <summary> Ermittelt ob zur Konvertierung ein Casten erforderlich ist</summary>
  ''' <param name="rvalue">Der Typ der Konvertiert werden soll.</param>
  Public Function GetCastKind(ByVal rvalue As BxTypeNode) As BxTypeCastType

    ' Void => Void
    If Me.IsVoid Then
      If rvalue.IsVoid Then Return BxTypeCastType.implicit
      ' Void => ..
      Return BxTypeCastType.explicit
    End If
    ' The target type (Me) is tested first. A node can carry several kind flags, so the first
    ' matching branch decides. An integer target accepts any integer source implicitly, whatever
    ' its size or signedness.
    If Me.IsInteger Then
      If rvalue.IsInteger Then Return BxTypeCastType.implicit
      If rvalue.IsFloat Then Return BxTypeCastType.explicit
      If rvalue.IsPointer Then Return BxTypeCastType.explicit
    ElseIf Me.IsFloat Then
      ' A float target always needs an explicit cast, even from another float.
      If rvalue.IsInteger OrElse rvalue.IsFloat Then Return BxTypeCastType.explicit
    ElseIf Me.IsPointer Then
      If rvalue.IsPointer Then Return BxTypeCastType.implicit
      If rvalue.IsInteger Then Return BxTypeCastType.explicit
    ElseIf Me.IsArray Then
      If rvalue.IsPointer Then Return BxTypeCastType.implicit
    ElseIf Me.IsStruct Then
      If rvalue.IsStruct Then Return BxTypeCastType.implicit
    ElseIf Me.IsFunction Then
      If rvalue.IsPointer Then Return BxTypeCastType.explicit
    End If

    ' Any pair not listed gives None, for example an integer target with a struct source.
    Return BxTypeCastType.None


  End Function
  Public Function IsUint8() As Boolean
    ' Every bit of UnsignedInteger must be set and the size must be exactly 8 bits. A 16-bit
    ' unsigned value fails.
    If MemorySize <> 8 OrElse (Flags And BxTypeNodeID.UnsignedInteger) <> BxTypeNodeID.UnsignedInteger Then Return False
    Return True
  End Function
  Public Function IsVoid() As Boolean
    Return (Flags And BxTypeNodeID.Void) = BxTypeNodeID.Void
  End Function
  Public Function IsPointer() As Boolean
    Return (Flags And BxTypeNodeID.Pointer) = BxTypeNodeID.Pointer
  End Function
  Public Function IsInt8() As Boolean
    ' Unsigned is not checked here, so an unsigned 8-bit integer also counts as Int8.
    If MemorySize <> 8 OrElse (Flags And BxTypeNodeID.Integer) <> BxTypeNodeID.Integer Then Return False
    Return True
  End Function
  Public Function IsUint16() As Boolean
    If MemorySize <> 16 OrElse (Flags And BxTypeNodeID.UnsignedInteger) <> BxTypeNodeID.UnsignedInteger Then Return False
    Return True
  End Function
  Public Function IsInt16() As Boolean
    ' Unlike IsInt8, this rejects types that have Unsigned set.
    If (Flags And BxTypeNodeID.Unsigned) <> 0 OrElse (Flags And BxTypeNodeID.Integer) <> BxTypeNodeID.Integer OrElse MemorySize <> 16 Then Return False
    Return True

  End Function
  Public Function IsDirectAddressable() As Boolean
    Return MemorySpace = BxOmf51MemorySpace.data OrElse MemorySpace = BxOmf51MemorySpace.sfr
  End Function
  Public Function IsUint8OrIntConstant() As Boolean
    ' Any integer flagged Const passes regardless of size. Otherwise, the type must be an 8-bit
    ' unsigned integer.
    If (Flags And BxTypeNodeID.ConstInteger) <> BxTypeNodeID.ConstInteger AndAlso _
      (MemorySize <> 8 OrElse _
      (Flags And BxTypeNodeID.UnsignedInteger) <> BxTypeNodeID.UnsignedInteger) _
      Then Return False
    Return True
  End Function

  Public Function IsConst() As Boolean
    Return (Flags And BxTypeNodeID.Const) = BxTypeNodeID.Const
  End Function
  Public Function IsFunction() As Boolean
    Return (m_Flags And BxTypeNodeID.Function) = BxTypeNodeID.Function
  End Function

  Public Function IsIntegerConstant() As Boolean
    ' Every bit of ConstInteger must be present, not just one of them.
    Return (m_Flags And BxTypeNodeID.ConstInteger) = BxTypeNodeID.ConstInteger
  End Function
  Public Function IsAbsolute() As Boolean
    ' Nodes in sfr space count as absolute even without the Absolute flag.
    If (m_Flags And BxTypeNodeID.Absolute) <> BxTypeNodeID.Absolute AndAlso _
       MemorySpace <> BxOmf51MemorySpace.sfr Then
      Return False
    End If
    Return True
  End Function
  ''' <summary> Gibt an ob der Typ vollständig ist. Vollständig ist eine BxTypeNode 
  ''' wenn sie weder eine Void ist, eine incomplete Struktur noch ein leeres Array</summary>
  Public Function IsComplete() As Boolean
    ' Only the Incomplete flag decides the result.
    If (Flags And BxTypeNodeID.Incomplete) = BxTypeNodeID.Incomplete Then
      Return False
    End If
    Return True
  End Function

  Public Function IsAggregate() As Boolean
    Return (Flags And BxTypeNodeID.Aggregate) = BxTypeNodeID.Aggregate
  End Function
  Public Function IsArray() As Boolean
    Return (Flags And BxTypeNodeID.Array) = BxTypeNodeID.Array
  End Function
  Public Function IsInteger() As Boolean
    Return (Flags And BxTypeNodeID.Integer) = BxTypeNodeID.Integer
  End Function
  Public Function IsStruct() As Boolean
    Return (Flags And BxTypeNodeID.Structure) = BxTypeNodeID.Structure
  End Function
  Public Function IsFloat() As Boolean
    Return (Flags And BxTypeNodeID.Float) = BxTypeNodeID.Float
  End Function

  ''' <summary> Ermittelt ob der Typ eine mathematische Rechenoperation unterstützt. </summary>
  Public Shared Function IsArithmetic(ByVal value As BxTypeNode) As Boolean
    Return (value.Flags And BxTypeNodeID.Arithmetic) = BxTypeNodeID.Arithmetic
  End Function

  Public Function IsAcc() As Boolean
    If MemorySpace <> BxOmf51MemorySpace.sfr OrElse MemoryOffset <> &HE0 Then Return False
    Return True
  End Function
  Public Function IsCarryBit() As Boolean
    If MemorySpace <> BxOmf51MemorySpace.sbit OrElse MemoryOffset <> &HD7 Then Return False
    Return True
  End Function
  Public Function IsSbit() As Boolean
    If MemorySpace <> BxOmf51MemorySpace.sbit Then Return False
    Return True
  End Function
  Public Function IsBit() As Boolean
    If MemorySpace <> BxOmf51MemorySpace.bit Then Return False
    Return True
  End Function
  Public Function FlagsToString() As String
    Dim strNames As String() = System.Enum.GetNames(GetType(BxTypeNodeID))
    ' The Integer() cast relies on BxTypeNodeID having Integer as its underlying type. Names and
    ' values come back in the same order, so index i refers to the same member in both arrays.
    Dim available() As Integer = CType(System.Enum.GetValues(GetType(BxTypeNodeID)), Integer())
    Dim Retval As New System.Text.StringBuilder()

    If m_Flags = BxTypeNodeID.None Then
      Retval.Append(strNames(0))
    Else

      ' Index 0 is skipped because a zero value would match every flag set. Composite members such
      ' as UnsignedInteger are listed when all their bits are set, so the output can name both a
      ' combination and its parts.
      For i As Integer = 1 To available.Length - 1
        If (CInt(m_Flags) And available(i)) = available(i) Then
          If Retval.Length > 0 Then Retval.Append(" "c)
          Retval.Append(strNames(i).Trim())
        End If
      Next
    End If

    Return Retval.ToString()
  End Function

  Protected Overridable Sub OnMemorySpaceChanged(ByVal e As EventArgs)
    RaiseEvent MemorySpaceChanged(Me, e)
  End Sub
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim typeBase As BxTypeNode = TryCast(obj, BxTypeNode)

    If typeBase Is Nothing Then Return False

    ' Only flags and size are compared. Two uint8 nodes in data and xdata space, or at different
    ' offsets, are equal.
    If Me.m_Flags <> typeBase.m_Flags OrElse _
       Me.m_memorySize <> typeBase.m_memorySize Then Return False

    Return True

  End Function

#End Region

End Class
