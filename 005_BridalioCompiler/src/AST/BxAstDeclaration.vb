Imports Bridalio.Compiler.Parser
Imports Bridalio.Compiler.Omf51.Nodes
Imports Bridalio.Compiler.Omf51
#If LOG_CODE_GEN Then
Imports Bridalio.Compiler.Omf51.Diagnostics
Imports System.Diagnostics
#End If
Imports System.Reflection

Namespace AST
    Public Class BxAstDeclaration
        Inherits BxAstDeclarationBase

#Region "Member"

        Private m_nameToken As BxToken
        Private m_baseTypeSignature As BxTokenSignature
        Private m_declareSignature As BxTokenSignature
        Private m_initializeSignature As BxTokenSignature
        Private m_initializer As C99Initializer
        Private m_typeInfo As BxTypeNode

        <CLSCompliant(False)>
        Public codegen_generated_external As Omf51.Nodes.Omf51ExternSymbolItem

#End Region

#Region "Properties"

#Region "Tokens"

        ''' <summary>
        ''' Returns the token containing the name of the identifier.
        ''' </summary>
        Public Overrides ReadOnly Property DeclaredNameToken As BxToken
            Get
                Return Me.m_nameToken
            End Get
        End Property

        ''' <summary>
        ''' Returns the base type of an declaration.
        ''' In every declaration there is exactly one base type (scalar or structured).
        ''' </summary>
        Public ReadOnly Property BaseTypeSignature As BxTokenSignature
            Get
                Return Me.m_baseTypeSignature
            End Get
        End Property

        ''' <summary>
        ''' Returns The type information for this declaration.
        ''' For every declaration there is exactly one type info.
        ''' </summary>
        Public Overrides ReadOnly Property TypeInformation As BxTypeNode
            Get
                Return Me.m_typeInfo
            End Get
        End Property

        Public ReadOnly Property DeclarationSignature As BxTokenSignature
            Get
                Return Me.m_declareSignature
            End Get
        End Property

        Public ReadOnly Property InitializerSignature As BxTokenSignature
            Get
                Return Me.m_initializeSignature
            End Get
        End Property

#End Region

#Region "C99 Expressions"

        Public ReadOnly Property Initializer As C99Initializer
            Get
                Return Me.m_initializer
            End Get
        End Property

#End Region


        Public Overrides ReadOnly Property Quickinfo As String
            Get
                Dim info As String
                info = MyBase.Quickinfo
                info = info + SR.DeclarationQuickinfoInitStart

                ' m_typeInfo must not be Nothing, because its Name is read below.
                If (Me.m_initializeSignature IsNot Nothing) Then
                    info = info & Me.m_initializeSignature.Text
                Else
                    info = info + SR.DeclarationQuickinfoZero
                End If
                info = info & SR.DeclarationQuickinfoInitEnd & Me.m_typeInfo.Name

                Return info
            End Get
        End Property

        Public Overrides ReadOnly Property IsTypedef As Boolean
            Get
                ' TypeInformation must not be Nothing; the result is True when the Typedef bit is
                ' set.
                Return Not (Me.TypeInformation.Flags And BxTypeNodeID.Typedef) = 0
            End Get
        End Property
#End Region


#Region "Overrides"

        Protected Overrides Sub Visit(ByVal node As Bridalio.Compiler.Parser.CalleVioReduction)
        End Sub

        Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
            Dim treeNode As System.Windows.Forms.TreeNode

            treeNode = MyBase.ToTreeNode

            ' A declaration with initializer tokens is shown as a variable, and one without them
            ' is shown as an extern variable.
            If Me.m_initializeSignature IsNot Nothing Then
                treeNode.ImageKey = SR.TreenodeVariableImage
                treeNode.SelectedImageKey = SR.TreenodeVariableImageSelected
            Else
                treeNode.SelectedImageKey = SR.TreenodeExternvariableSelected
                treeNode.ImageKey = SR.TreenodeExternvariable
            End If

            ' Tag holds the declaration itself, so a selected tree node maps back to it.
            treeNode.Tag = Me

            ToTreeNode = treeNode

        End Function

        ''' <summary>
        ''' A missing or empty name token gives an empty Name. The initializer is stored only when
        ''' initializer tokens are given, so an initializer passed without tokens is dropped.
        ''' </summary>
        Public Sub New(ByVal declNameToken As BxToken,
                       ByVal baseTypeToks As IList(Of BxToken),
                       ByVal declareToks As IList(Of BxToken),
                       ByVal initializeToks As IList(Of BxToken),
                       ByVal initializer As C99Initializer,
                       ByVal typ_info As BxTypeNode)
            Me.m_nameToken = declNameToken

            If Me.m_nameToken IsNot Nothing AndAlso Not String.IsNullOrEmpty(Me.m_nameToken.Text) Then
                Me.Name = Me.m_nameToken.Text
            Else   'This should be a missing declarator name.
                Me.Name = String.Empty
            End If

            Me.m_baseTypeSignature = New BxTokenSignature
            If baseTypeToks IsNot Nothing Then

                Me.m_baseTypeSignature.AddRange(baseTypeToks)
            End If

            Me.m_declareSignature = New BxTokenSignature
            Me.m_declareSignature.AddRange(declareToks)


            If initializeToks IsNot Nothing Then
                Me.m_initializeSignature = New BxTokenSignature
                Me.m_initializeSignature.AddRange(initializeToks)
                Me.m_initializer = initializer
            End If

            Me.m_typeInfo = typ_info

            ' While parsing, type completion and address checks are skipped, so the flags and
            ' memory offset of typeInfo stay as passed in.
            If Not BxCompiler.Singleton.IsParsing Then
                Me.CheckDeclaration()
            End If

        End Sub

        ''' <summary>
        ''' m_baseTypeSignature is never Nothing here, because the constructor always creates it.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.m_baseTypeSignature.Text + SR.ToStringJoindeclarations + Me.m_declareSignature.Text
        End Function

#End Region

#Region "Checks"

        Private Sub CheckSFRDefinition()

            Dim result As ExpressionResult = Nothing
            ' Only a constant address evaluates. Any other expression leaves result Nothing and is
            ' reported as not constant.
            If Me.m_initializer IsNot Nothing AndAlso Me.m_initializer.Expression IsNot Nothing Then
                result = Me.m_initializer.Expression.ConstantResult
            End If

            If Me.m_initializer Is Nothing OrElse Me.m_initializer.Expression Is Nothing Then
                BxCompiler.AddError(BxErrorID.MissingConstantAddressInSFRDeclaration, Me.DeclaredNameToken)
            ElseIf result Is Nothing Then

                BxCompiler.AddError(BxErrorID.SFRAddressMustBeConstant, Me.DeclaredNameToken)

            ElseIf Not result.TypeInfo.IsConst OrElse Not BxTypeNode.IsArithmetic(result.TypeInfo) Then

                BxCompiler.AddError(BxErrorID.ExpectedIntegerConstant, Me.DeclaredNameToken)

            ElseIf result.TypeInfo.IsInteger Then

                Dim address As Int32 = 0
                ' A value that does not parse as Int32 throws rather than being reported as a
                ' compiler error.
                If Not Int32.TryParse(result.Value, address) Then Throw New ArithmeticException(SR.SFRConstantToLarge)
                ' On the 8051, SFRs occupy the upper half of direct address space, so only 0x80 to
                ' 0xFF is accepted: 0x90 passes and 0x7F is reported.
                If address < &H80 OrElse address > &HFF Then
                    BxCompiler.AddError(BxErrorID.SfrAddressConstantIsOutOfRange, Me.DeclaredNameToken)
                    Diagnostics.Trace.WriteLine(SR.SFRDeclarationOutOfRangeStart & Name & SR.SFRDeclarationOutOfRangeMiddle & address & SR.SFRDeclarationOutOfRangeEnd & address.ToString("X"c) & SR.SFRDeclarationOutOfRangeOutside)
                Else
                    ' CUShort cannot overflow here because the range check above limits the value
                    ' to 0xFF.
                    Me.m_typeInfo.MemoryOffset = CUShort(address)
                    Diagnostics.Trace.WriteLine(SR.SFRDeclarationOutOfRangeStart & Name & SR.SFRDeclarationOutOfRangeMiddle & address & SR.SFRDeclarationOutOfRangeEnd & address.ToString("X"c) & SR.SFRDeclarationOutOfRangeInside)
                End If
            ElseIf result.TypeInfo.IsFloat Then
                BxCompiler.AddError(BxErrorID.ExpectedIntegerConstant, Me.DeclaredNameToken)
            End If
        End Sub

        ''' <summary>
        ''' This only checks that an initializer expression exists, and it reuses the SFR error ID
        ''' for a missing address.
        ''' </summary>
        Private Sub CheckSBITDefinition()

            If Me.m_initializer Is Nothing OrElse Me.m_initializer.Expression Is Nothing Then
                BxCompiler.AddError(BxErrorID.MissingConstantAddressInSFRDeclaration, Me.DeclaredNameToken)
                Return
            End If

        End Sub

        Private Sub CheckDecl()

            If Me.m_typeInfo.MemorySpace = BxOmf51MemorySpace.sfr Then
                CheckSFRDefinition()
            ElseIf Me.m_typeInfo.MemorySpace = BxOmf51MemorySpace.sbit Then
                CheckSBITDefinition()
            End If
        End Sub

        ''' <summary>
        ''' This applies only when no base type bit is set, for example "sfr P1 = 0x90;". Unsigned
        ''' alone gives a 16-bit unsigned int, sfr gives an 8-bit absolute unsigned char, sbit gives
        ''' 1 bit, and xdata gives an 8-bit unsigned char. Any other memory space is left unchanged.
        ''' </summary>
        Private Sub SetIntegralType()

            If (Me.m_typeInfo.Flags And BxTypeNodeID.BaseTypeMask) = 0 Then
                ' Unsigned is tested before the memory space, so an unsigned declaration takes
                ' this branch whatever its memory space.
                If (Me.m_typeInfo.Flags And BxTypeNodeID.Unsigned) = BxTypeNodeID.Unsigned Then
                    Me.m_typeInfo.SetFlags(Me.m_typeInfo.Flags Or BxTypeNodeID.UnsignedInteger)
                    Me.m_typeInfo.MemorySize = 16

                ElseIf Me.m_typeInfo.MemorySpace = BxOmf51MemorySpace.sfr Then
                    Me.m_typeInfo.SetFlags(Me.m_typeInfo.Flags Or BxTypeNodeID.UnsignedInteger Or BxTypeNodeID.Character Or BxTypeNodeID.BaseType Or BxTypeNodeID.Arithmetic Or BxTypeNodeID.Scalar Or BxTypeNodeID.Absolute)
                    Me.m_typeInfo.MemorySize = 8
                ElseIf Me.m_typeInfo.MemorySpace = BxOmf51MemorySpace.sbit Then
                    Me.m_typeInfo.SetFlags(Me.m_typeInfo.Flags Or BxTypeNodeID.UnsignedInteger Or BxTypeNodeID.BaseType Or BxTypeNodeID.Arithmetic Or BxTypeNodeID.Scalar Or BxTypeNodeID.Absolute)
                    Me.m_typeInfo.MemorySize = 1

                ElseIf Me.m_typeInfo.MemorySpace = BxOmf51MemorySpace.xdata Then
                    Me.m_typeInfo.SetFlags(Me.m_typeInfo.Flags Or BxTypeNodeID.UnsignedInteger Or BxTypeNodeID.Character Or BxTypeNodeID.BaseType Or BxTypeNodeID.Arithmetic Or BxTypeNodeID.Scalar)
                    Me.m_typeInfo.MemorySize = 8

                    ' An xdata variable becomes absolute only when it has an _at_ initializer; its
                    ' constant becomes the memory offset.
                    If Me.Initializer IsNot Nothing AndAlso Me.Initializer._AT_ Then
                        Me.m_typeInfo.SetFlags(Me.m_typeInfo.Flags Or BxTypeNodeID.Absolute)
                        ' CUShort throws OverflowException for a value below 0 or above 65535.
                        Try
                            Me.m_typeInfo.MemoryOffset = CUShort(Me.Initializer.Expression.ConstantToken.ConstInfo.BoxedValue)
                        Catch ex As OverflowException
                            BxCompiler.AddError(BxErrorID.DataAddressConstantIsOutOfRange, Me.DeclaredNameToken)
                        End Try
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Type flags are completed before the checks run, and the checks may then set
        ''' MemoryOffset.
        ''' </summary>
        Private Sub CheckDeclaration()

            SetIntegralType()

            CheckDecl()
        End Sub

#End Region

    End Class
End Namespace
