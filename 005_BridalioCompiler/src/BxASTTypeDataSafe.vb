Option Explicit On
Option Strict On

Imports System.Collections.ObjectModel
Imports Bridalio.Compiler.Parser

''' <summary>
''' Collects the keywords of one declaration in source order. The evaluation methods turn them
''' into flags, a memory space or a type node, and they add every conflict to the compiler error
''' list each time they are called.
''' </summary>
Public Class BxASTTypeDataSafe
#Region "Nested classes"
  ''' <summary>
  ''' Maps storage-class keywords to 8051 memory spaces. Auto and register both land in data, and
  ''' None yields Unknown.
  ''' </summary>
  Private NotInheritable Class ClassOmf51StorageClassToMemorySpace
    Inherits Dictionary(Of StorageClass, BxOmf51MemorySpace)

#Region "Constructor"
    Private Sub New()
      Add(StorageClass.auto, BxOmf51MemorySpace.data)
      Add(StorageClass.bdata, BxOmf51MemorySpace.bdata)
      Add(StorageClass.code, BxOmf51MemorySpace.code)
      Add(StorageClass.data, BxOmf51MemorySpace.data)
      Add(StorageClass.idata, BxOmf51MemorySpace.idata)
      Add(StorageClass.pdata, BxOmf51MemorySpace.pdata)
      Add(StorageClass.register, BxOmf51MemorySpace.data)
      Add(StorageClass.sbit, BxOmf51MemorySpace.sbit)
      Add(StorageClass.sfr, BxOmf51MemorySpace.sfr)
      Add(StorageClass.None, BxOmf51MemorySpace.Unknown)
      Add(StorageClass.xdata, BxOmf51MemorySpace.xdata)
    End Sub
#End Region

#Region "Non-public members"
#Region "Variables"
    Private Shared m_iSingleton As ClassOmf51StorageClassToMemorySpace
#End Region

#Region "Methods"
    ''' <summary>
    ''' Built on first use and shared by all callers afterwards.
    ''' </summary>
    Public Shared Function Instance() As ClassOmf51StorageClassToMemorySpace
      If m_iSingleton Is Nothing Then
        m_iSingleton = New ClassOmf51StorageClassToMemorySpace
      End If
      Return m_iSingleton
    End Function
#End Region
#End Region
  End Class
#End Region

#Region "Non-public members"
  Private m_mStorageClasses As New List(Of StorageClassInfo)
  Private m_mQualifiers As New List(Of KeyValuePair(Of BxToken, TypeQualifier))
  Private m_mSpecifiers As New List(Of TypeSpecifierInfo)

  Private m_mInlineTokens As New List(Of BxToken)
#End Region

#Region "Public properties"
  ''' <summary>
  ''' True as soon as any collected storage class is typedef; an empty list gives False.
  ''' </summary>
  Public ReadOnly Property IsTypedef() As Boolean
    Get
      Dim mCurrentIndex As Integer
      Dim mIsTypedef As Boolean
      mIsTypedef = False
      mCurrentIndex = 0
      While ((mIsTypedef = False) AndAlso (mCurrentIndex < m_mStorageClasses.Count))
        If (m_mStorageClasses.Item(mCurrentIndex).StorageClass = StorageClass.typedef) Then
          mIsTypedef = True
        Else
          mCurrentIndex += 1
        End If
      End While
      Return mIsTypedef
    End Get
  End Property
#End Region

#Region "Type evaluation methods"
  ''' <summary>
  ''' A repeated qualifier is reported at its second token with its own error code. The flag stays
  ''' set, so the result equals that of a single occurrence.
  ''' </summary>
  Public Function GetQualifierFlag() As BxTypeNodeID
    Dim mFlags As BxTypeNodeID

    mFlags = BxTypeNodeID.None
    For Each mPair As KeyValuePair(Of BxToken, TypeQualifier) In m_mQualifiers
      If (mPair.Value = TypeQualifier.const) Then
        If ((mFlags And BxTypeNodeID.Const) = BxTypeNodeID.Const) Then
          ' Type qualifier already in constant qualifier list => Nothing to change.
          BxCompiler.Singleton.ErrorList.Add(77, mPair.Key, BxErrorType.Error)
        End If
        mFlags = mFlags Or BxTypeNodeID.Const
      ElseIf (mPair.Value = TypeQualifier.volatile) Then
        If ((mFlags And BxTypeNodeID.Volatile) = BxTypeNodeID.Volatile) Then
          ' Type qualifier already in constant qualifier list => Nothing to change.
          BxCompiler.Singleton.ErrorList.Add(78, mPair.Key, BxErrorType.Error)
        End If
        mFlags = mFlags Or BxTypeNodeID.Volatile
      ElseIf (mPair.Value = TypeQualifier.restrict) Then
        If ((mFlags And BxTypeNodeID.Restrict) = BxTypeNodeID.Restrict) Then
          ' Type qualifier already in constant qualifier list => Nothing to change.
          BxCompiler.Singleton.ErrorList.Add(79, mPair.Key, BxErrorType.Error)
        End If
        mFlags = mFlags Or BxTypeNodeID.Restrict
      End If
    Next
    Return mFlags
  End Function

  ''' <summary>
  ''' A repeated storage class reports its own error code, and a different second one reports 86.
  ''' Both are still ORed in, so the result can carry more than one storage-class bit.
  ''' </summary>
  Public Function GetStorageClassFlags() As BxTypeNodeID
    Dim mFlags As BxTypeNodeID

    mFlags = BxTypeNodeID.None
    For Each m_mInfo As StorageClassInfo In m_mStorageClasses
      Select Case (m_mInfo.StorageClass)
        Case StorageClass.auto
          If ((mFlags And BxTypeNodeID.Auto) = BxTypeNodeID.Auto) Then
            BxCompiler.Singleton.ErrorList.Add(81, m_mInfo.PhysicalToken, BxErrorType.Error)
          ElseIf ((mFlags And BxTypeNodeID.StorageClassMask) <> BxTypeNodeID.None) Then
            BxCompiler.Singleton.ErrorList.Add(86, m_mInfo.PhysicalToken, BxErrorType.Error)
          End If
          mFlags = mFlags Or BxTypeNodeID.Auto
        Case StorageClass.extern
          If ((mFlags And BxTypeNodeID.Extern) = BxTypeNodeID.Extern) Then
            BxCompiler.Singleton.ErrorList.Add(84, m_mInfo.PhysicalToken, BxErrorType.Error)
          ElseIf ((mFlags And BxTypeNodeID.StorageClassMask) <> BxTypeNodeID.None) Then
            BxCompiler.Singleton.ErrorList.Add(86, m_mInfo.PhysicalToken, BxErrorType.Error)
          End If
          mFlags = mFlags Or BxTypeNodeID.Extern
        Case StorageClass.register
          If ((mFlags And BxTypeNodeID.Register) = BxTypeNodeID.Register) Then
            BxCompiler.Singleton.ErrorList.Add(83, m_mInfo.PhysicalToken, BxErrorType.Error)
          ElseIf ((mFlags And BxTypeNodeID.StorageClassMask) <> BxTypeNodeID.None) Then
            BxCompiler.Singleton.ErrorList.Add(86, m_mInfo.PhysicalToken, BxErrorType.Error)
          End If
          mFlags = mFlags Or BxTypeNodeID.Register
        Case StorageClass.static
          If ((mFlags And BxTypeNodeID.Static) = BxTypeNodeID.Static) Then
            BxCompiler.Singleton.ErrorList.Add(82, m_mInfo.PhysicalToken, BxErrorType.Error)
          ElseIf ((mFlags And BxTypeNodeID.StorageClassMask) <> BxTypeNodeID.None) Then
            BxCompiler.Singleton.ErrorList.Add(86, m_mInfo.PhysicalToken, BxErrorType.Error)
          End If
          mFlags = mFlags Or BxTypeNodeID.Static
        Case StorageClass.typedef
          If ((mFlags And BxTypeNodeID.Typedef) = BxTypeNodeID.Typedef) Then
            BxCompiler.Singleton.ErrorList.Add(85, m_mInfo.PhysicalToken, BxErrorType.Error)
          ElseIf ((mFlags And BxTypeNodeID.StorageClassMask) <> BxTypeNodeID.None) Then
            BxCompiler.Singleton.ErrorList.Add(86, m_mInfo.PhysicalToken, BxErrorType.Error)
          End If
          mFlags = mFlags Or BxTypeNodeID.Typedef
        Case StorageClass.sfr ' The implementation of a SFR is very similiar to enumerations and therefore should be handled inside the type specifier part of the parse tree
          Stop
        ' These memory-space keywords are resolved through the memory-space map by
        ' StorageClassModifierToMemorySpace rather than turned into flags.
        Case StorageClass.bdata, StorageClass.code, StorageClass.data, StorageClass.idata, StorageClass.pdata, StorageClass.xdata
          ' Nothing to add to the flags.
        Case Else
          Stop
      End Select
    Next
    Return mFlags
  End Function

  ''' <summary>
  ''' The first keyword found in the map decides the space, and every later mapped keyword reports
  ''' 86 and is ignored. Static, extern and typedef are not in the map and are skipped, and an
  ''' empty list gives Unknown. For example, "auto xdata" yields data and reports 86 at xdata.
  ''' </summary>
  Public Function StorageClassModifierToMemorySpace() As BxOmf51MemorySpace
    Dim mMemorySpace As BxOmf51MemorySpace
    Dim mMap As ClassOmf51StorageClassToMemorySpace

    mMemorySpace = BxOmf51MemorySpace.Unknown
    mMap = ClassOmf51StorageClassToMemorySpace.Instance
    For Each m_mInfo As StorageClassInfo In m_mStorageClasses
      If (mMap.ContainsKey(m_mInfo.StorageClass)) Then
        If (mMemorySpace <> BxOmf51MemorySpace.Unknown) Then
          BxCompiler.Singleton.ErrorList.Add(86, m_mInfo.PhysicalToken, BxErrorType.Error)
        Else
          mMemorySpace = mMap(m_mInfo.StorageClass)
        End If
      End If
    Next
    Return mMemorySpace
  End Function

  ''' <summary>
  ''' Walks the specifiers in source order. Sizes count bits: bit 1, char 8, int 16, long 32. A
  ''' struct, union or enum after any other specifier reports 87, and so does a type name after a
  ''' struct, union or enum.
  ''' </summary>
  Public Function GetBaseType() As BxTypeNode
    Dim mType As BxTypeNode
    Dim mStructUnionType As BxStructUnionTypeNode
    Dim mEnumType As BxEnumTypeNode
    Dim mIsSigned, mIsShort, mIsUnsigned As Boolean
    Dim mTypeNames As List(Of String)
    Dim mSize As Integer
    Dim mTypeFlags As BxTypeNodeID
    Dim mLongs As Integer
    Dim mLastInputTypeKind As TypeSpecifierKind
    mType = New BxTypeNode
    mLastInputTypeKind = TypeSpecifierKind.None
    mTypeFlags = BxTypeNodeID.None
    mSize = 0
    mTypeNames = New List(Of String)
    For Each mInput As TypeSpecifierInfo In m_mSpecifiers
      Select Case (mInput.Kind)
        Case TypeSpecifierKind.Enumeration
          If (mLastInputTypeKind <> TypeSpecifierKind.None) Then
            BxCompiler.Singleton.ErrorList.Add(87, mInput.PhysicalToken, BxErrorType.Error)
          End If
          mLastInputTypeKind = TypeSpecifierKind.Enumeration
          mEnumType = New BxEnumTypeNode
          For Each kvpEnumEntry In mInput.EnumerationDefinition.Elements
            mEnumType.Elements.Add(New KeyValuePair(Of String, Integer)(kvpEnumEntry.Key.Text, kvpEnumEntry.Value))
          Next
          mType = mEnumType
          mType.Name = mInput.Typename
          ' Enumerations always take 16 bits, whatever their values.
          mSize = 16
        Case TypeSpecifierKind.StructOrUnion
          If (mLastInputTypeKind <> TypeSpecifierKind.None) Then
            BxCompiler.Singleton.ErrorList.Add(87, mInput.PhysicalToken, BxErrorType.Error)
          End If
          mLastInputTypeKind = TypeSpecifierKind.StructOrUnion
          Dim mStructUnionInfo As StructureAndUnionInfo
          mStructUnionInfo = mInput.StructUnionDefinition
          If (mStructUnionInfo.StructType = StructType.Structure) Then
            mTypeFlags = mTypeFlags Or BxTypeNodeID.Structure
          Else
            mTypeFlags = mTypeFlags Or BxTypeNodeID.Union
          End If
          mStructUnionType = New BxStructUnionTypeNode(mStructUnionInfo.StructType)
          mStructUnionType.SetFlags(mStructUnionType.Flags Or mTypeFlags)
          For Each mElementInfo As StructUnionElementInfo In mStructUnionInfo.Elements
            Dim mArrayOfNameTypeNodePairs As KeyValuePair(Of String, BxTypeNode)()
            mArrayOfNameTypeNodePairs = mElementInfo.ToNameTypeNodes
            For Each mNameTypeNodePair As KeyValuePair(Of String, BxTypeNode) In mArrayOfNameTypeNodePairs
              If (mStructUnionInfo.StructType = StructType.Structure) Then
                ' A structure's size is the sum of its member sizes and a union's is its largest
                ' member. For example, members char and int give 24 for a structure and 16 for a
                ' union.
                mSize += mNameTypeNodePair.Value.MemorySize
              ElseIf (mStructUnionInfo.StructType = StructType.Union) Then
                mSize = Math.Max(mNameTypeNodePair.Value.MemorySize, mSize)
              End If
              mStructUnionType.Elements.Add(mNameTypeNodePair)
            Next
          Next 'mElementInfo In mStructUnionInfo.Elements
          mType = mStructUnionType
          mType.Name = mInput.Typename
        Case TypeSpecifierKind.TypeName
          If ((mLastInputTypeKind = TypeSpecifierKind.StructOrUnion) OrElse (mLastInputTypeKind = TypeSpecifierKind.Enumeration)) Then
            BxCompiler.Singleton.ErrorList.Add(87, mInput.PhysicalToken, BxErrorType.Error)
          End If
          mLastInputTypeKind = TypeSpecifierKind.TypeName
          ' Note that the funcions should return a type node with all flags and additionally just the typedef flag ("logically", because at this point the keyword typedef is a storage class specifier too)
          Select Case (mInput.Typename)
            Case "bit"
              ' "bit" after "signed" reports 92 and after any "long" reports 93. The reverse
              ' orders are caught in the "signed" and "long" cases.
              If (mIsSigned) Then
                BxCompiler.Singleton.ErrorList.Add(92, mInput.PhysicalToken, BxErrorType.Error)
              ElseIf (mLongs > 0) Then
                BxCompiler.Singleton.ErrorList.Add(93, mInput.PhysicalToken, BxErrorType.Error)
              End If
              ' A size of 1 is set only here, so the later "signed" and "long" cases test mSize
              ' = 1 to detect a preceding bit.
              mTypeFlags = mTypeFlags Or BxTypeNodeID.Integer Or BxTypeNodeID.Arithmetic Or BxTypeNodeID.Scalar
              mSize = 1
              mTypeNames.Add(mInput.Typename)

              mType.MemorySpace = BxOmf51MemorySpace.bit
              mType.SetFlags(BxTypeNodeID.Integer Or BxTypeNodeID.Unsigned Or BxTypeNodeID.BaseType Or BxTypeNodeID.Arithmetic Or BxTypeNodeID.Scalar)
            Case "char"
              ' "char" and "double" check the BaseTypeMask bits of the flags gathered so far
              ' rather than the name list.
              If ((mTypeFlags And BxTypeNodeID.BaseTypeMask) <> 0) Then
                BxCompiler.Singleton.ErrorList.Add(87, mInput.PhysicalToken, BxErrorType.Error)
              End If
              mTypeFlags = mTypeFlags Or BxTypeNodeID.Character Or BxTypeNodeID.Integer Or BxTypeNodeID.Arithmetic Or BxTypeNodeID.Scalar
              mSize = 8
              mTypeNames.Add(mInput.Typename)
            Case "int"
              ' "int" or "void" after any other base type name reports 87. "long", "signed",
              ' "unsigned" and "short" are never added to the name list, so they do not count.
              If (mTypeNames.Count > 0) Then
                BxCompiler.Singleton.ErrorList.Add(87, mInput.PhysicalToken, BxErrorType.Error)
              End If
              mTypeFlags = mTypeFlags Or BxTypeNodeID.Integer Or BxTypeNodeID.Arithmetic Or BxTypeNodeID.Scalar
              mSize = 16
              mTypeNames.Add(mInput.Typename)
            Case "signed"
              If (mSize = 1) Then
                ' The type "bit" is always unsigned
                BxCompiler.Singleton.ErrorList.Add(92, mInput.PhysicalToken, BxErrorType.Error)
              ElseIf (mIsSigned) Then
                BxCompiler.Singleton.ErrorList.Add(68, mInput.PhysicalToken, BxErrorType.Error)
              ElseIf (mLongs > 0) Then
                BxCompiler.Singleton.ErrorList.Add(91, mInput.PhysicalToken, BxErrorType.Error)
              Else
                mIsSigned = True
              End If
            Case "float"
              mTypeFlags = mTypeFlags Or BxTypeNodeID.Float Or BxTypeNodeID.Arithmetic Or BxTypeNodeID.Scalar
              mSize = 32
              mTypeNames.Add(mInput.Typename)
            Case "long"
              If (mSize = 1) Then
                BxCompiler.Singleton.ErrorList.Add(93, mInput.PhysicalToken, BxErrorType.Error)
              ElseIf (mLongs > 1) Then
                BxCompiler.Singleton.ErrorList.Add(87, mInput.PhysicalToken, BxErrorType.Error)
              ElseIf (mIsSigned) Then
                BxCompiler.Singleton.ErrorList.Add(91, mInput.PhysicalToken, BxErrorType.Error)
              End If
              mTypeFlags = mTypeFlags Or BxTypeNodeID.Integer Or BxTypeNodeID.Arithmetic Or BxTypeNodeID.Scalar
              ' Each long sets 32 and is counted; the "long " name prefixes are added after the
              ' loop.
              mSize = 32
              mLongs += 1
            Case "double"
              If ((mTypeFlags And BxTypeNodeID.BaseTypeMask) <> 0) Then
                BxCompiler.Singleton.ErrorList.Add(87, mInput.PhysicalToken, BxErrorType.Error)
              End If
              mTypeFlags = mTypeFlags Or BxTypeNodeID.Float Or BxTypeNodeID.Arithmetic Or BxTypeNodeID.Scalar
              mSize = 32
              mTypeNames.Add(mInput.Typename)
            Case "unsigned"
              If (mIsShort OrElse mIsUnsigned) Then
                BxCompiler.Singleton.ErrorList.Add(69, mInput.PhysicalToken, BxErrorType.Error)
              ElseIf ((mTypeFlags And BxTypeNodeID.Float) = BxTypeNodeID.Float) Then
                BxCompiler.Singleton.ErrorList.Add(66, mInput.PhysicalToken, BxErrorType.Error)
              ElseIf ((mTypeFlags = BxTypeNodeID.Integer) OrElse (mTypeFlags = BxTypeNodeID.Character)) Then
                BxCompiler.Singleton.ErrorList.Add(88, mInput.PhysicalToken, BxErrorType.Error)
                mTypeFlags = mTypeFlags Or BxTypeNodeID.Unsigned
                mIsUnsigned = True
              Else
                mTypeFlags = mTypeFlags Or BxTypeNodeID.Unsigned
                mIsUnsigned = True
              End If
            Case "short"
              ' A second "short", or "short" after "unsigned", reports 69; the "unsigned" case
              ' reports 69 in the reverse order.
              If (mIsShort OrElse mIsUnsigned) Then
                BxCompiler.Singleton.ErrorList.Add(69, mInput.PhysicalToken, BxErrorType.Error)
              Else
                mIsShort = True
              End If
            Case "void"
              If (mTypeNames.Count > 0) Then
                BxCompiler.Singleton.ErrorList.Add(87, mInput.PhysicalToken, BxErrorType.Error)
              End If
              mTypeFlags = mTypeFlags Or BxTypeNodeID.Void Or BxTypeNodeID.Incomplete
              mSize = 0
              mTypeNames.Add(mInput.Typename)
            Case Else
              Dim mTypedefName As String
              mTypedefName = mInput.Typename
              ' Any other name is taken as a typedef name. The node built so far is replaced by
              ' a fresh one that carries only the name and the Typedef flag.
              mType = New BxTypeNode
              mType.Name = mTypedefName
              mType.SetFlags(BxTypeNodeID.Typedef)
          End Select
        Case TypeSpecifierKind.None
          Throw New NotSupportedException
        Case Else
          Throw New NotImplementedException
      End Select
    Next
    If (mLastInputTypeKind = TypeSpecifierKind.TypeName) Then
      ' The Typedef flag of a typedef name is not kept: a variable of that type would be taken
      ' for a typedef itself.
      mType.SetFlags((mType.Flags And Not BxTypeNodeID.Typedef) Or mTypeFlags)
    End If
    If (mLongs > 0) Then ' Assigning a name to the first "long int" is done in the post-processing block below
      If (mTypeNames.Count = 0) Then
        ' Type-Specifier = long
        mTypeNames.Add("int")
        mSize = 16
      End If
      ' Runs after the loop so that "int long" and "long int" both end at 32 bits, even though
      ' "int" sets 16 when it follows "long".
      Do While (mLongs > 0)
        mSize = 32
        mLongs -= 1
        mType.Name = "long " + mType.Name
      Loop
    ElseIf (mIsSigned) Then
      If ((mSize = 0) AndAlso (mTypeNames.Count = 0)) Then
        mTypeNames.Add("int")
        mSize = 16
      End If
      mType.Name = "signed " + mType.Name
    End If
    ' Prefixes are prepended, so "unsigned" ends up to the left of any "long" or "signed". The
    ' base type names are appended after all prefixes.
    If (mIsUnsigned) Then
      ' A lone "unsigned" means unsigned int: "int" is added and the size becomes 16.
      If ((mSize = 0) AndAlso (mTypeNames.Count = 0)) Then
        mTypeNames.Add("int")
        mSize = 16
      End If
      mType.Name = "unsigned " + mType.Name
    End If
    mType.MemorySize = mSize
    For Index As Integer = 0 To mTypeNames.Count - 1
      If (Index > 0) Then
        mType.Name += " "
      End If
      mType.Name += mTypeNames(Index)
    Next
    Return mType
  End Function
#End Region

#Region "Public methods"
  ''' <summary>
  ''' The wrapper is a live read-only view, so specifiers added later show up in it, but callers
  ''' cannot add through it.
  ''' </summary>
  Public Function GetListOfAllTypeSpecifier() As ReadOnlyCollection(Of TypeSpecifierInfo)
    Return New ReadOnlyCollection(Of TypeSpecifierInfo)(m_mSpecifiers)
  End Function

  Public Sub AddStorageClass(ByVal value As StorageClassInfo)
    m_mStorageClasses.Add(value)
  End Sub

  Public Sub AddSpecifier(ByVal value As TypeSpecifierInfo)
    m_mSpecifiers.Add(value)
  End Sub

  Public Sub AddQualifier(ByVal token As BxToken, ByVal value As TypeQualifier)
    m_mQualifiers.Add(New KeyValuePair(Of BxToken, TypeQualifier)(token, value))
  End Sub

  Public Sub AddInlineToken(ByVal value As BxToken)
    m_mInlineTokens.Add(value)
  End Sub
#End Region
End Class
