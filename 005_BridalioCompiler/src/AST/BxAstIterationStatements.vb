' Builds AST nodes for while, do and for loops from parser reductions, and emits MCS51 branch code
' for while loops. Each class's Visit reads the keyword token and the test expression, which goes
' into an ExpressionInfo. It reads the body through a BxParseTreeStatementVisitor and keeps it in
' Subnodes. GetAssumedCodeSize gives a size estimate before any code exists, and the while loop
' uses it to choose between a two-byte relative exit branch and a three-byte LJMP exit. Process
' then emits the code, patches the exit once the loop end is known and checks the estimate against
' the real size. Only the while statement emits loop branches; the do statement records a
' not-implemented error.
Imports System.Windows.Forms
Imports System.Collections.ObjectModel

Namespace AST
  ''' <summary>
  ''' While loop node: the condition is kept in the base class's mTestExpression and the body is the
  ''' first subnode.
  ''' </summary>
  Public Class BxAstWhileStatement
    Inherits BxAstIterationStatement
    Dim mWhileKeyword As BxToken

    Public ReadOnly Property WhileKeywordToken() As BxToken
      Get
        Return Me.mWhileKeyword
      End Get
    End Property
    ''' <summary>
    ''' Returns Nothing when no statement was extracted or when the first subnode is not a
    ''' BxAstStatement.
    ''' </summary>
    Public ReadOnly Property Body() As BxAstStatement
      Get
        Dim result As BxAstStatement = Nothing
        If Subnodes.Count > 0 Then result = TryCast(Subnodes(0), BxAstStatement)
        Return result
      End Get
    End Property


    ''' <summary>
    ''' Token 0 is the keyword, token 2 the condition and token 4 the body, and the condition is
    ''' visited before the body. Any other rule throws NotSupportedException.
    ''' </summary>
    Protected Overrides Sub Visit(ByVal node As Bridalio.Compiler.Parser.CalleVioReduction)
      Select Case node.ReducedRule.TableIndex
        Case RuleConstants.Rule_Iterationstatement_While_Lparan_Rparan ' <WhileStatement> ::= while '(' <CCExpression> ')' <MSStatement>
          mWhileKeyword = node.Tokens(0).BxToken
          Me.mTestExpression = New ExpressionInfo(Nothing, Me)
          node.Tokens(2).Reduction.Visit(Me.mTestExpression)
          Dim visitor As New BxParseTreeStatementVisitor(Me)
          node.Tokens(4).Reduction.Visit(visitor)
          ' An empty extraction leaves Subnodes empty, so Body then returns Nothing.
          If Not visitor.ExtractedStatement Is Nothing Then
            Subnodes.Add(visitor.ExtractedStatement)
          End If
        Case Else
          Throw New System.NotSupportedException
      End Select
    End Sub

    Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
      Dim result As TreeNode = MyBase.ToTreeNode
      result.Text = "asStripMiWhile"
      Return result
    End Function

    Public Overrides Function GetAssumedCodeSize() As Integer
      ' Vergleich
      ' sjmp (2)
      '   irgendwas
      ' ljmp (3)
      ' -> Sicherheitshalber bei Vergleichen und -> 3 einplanen.
      Dim result As Integer
      ' A fixed 10 bytes covers the test and the jumps, and the body's own estimate is added to
      ' it. Process compares such estimates with 127 to pick the exit form.
      result += 10
      If Me.Body IsNot Nothing Then result += Me.Body.GetAssumedCodeSize
      Return result
    End Function


    Public Overrides Sub Process(ByVal definition As BxAstDeclarationBase)
      ' StartOffset is the loop head: every back jump targets it and each AddLineNumber call here
      ' records it.
      Dim StartOffset As Integer = definition.MCS51Code.Offset
      ' Only a constant condition evaluates. Without an evaluated condition, an internal error is
      ' recorded and no code is emitted.
      Dim condition As ExpressionResult = Me.mTestExpression.ConstantResult
      If condition Is Nothing Then
        BxCompiler.Singleton.ErrorList.Add(BxErrorID.InternalCompilerError)
        Return
      End If

      If condition.TypeInfo.IsIntegerConstant Then
        ' Wenn es eine Konstante ist, dann ist die Auswertung einfach. Wir brauchen einzig und 
        ' allein a.M.n. so etwas wie: 
        ' LINE2000:  while(5) {lcall O_LINE(2000); LCALL...}
        ' um Testen der Ausfürhung, setzen von Breakpoints usw nutzen zu können.
        AddLineNumber(definition, StartOffset, condition, Nothing)
        Dim value As Integer = Integer.Parse(condition.Value)
        ' VB converts the Integer to Boolean, so any nonzero constant gives an endless loop of
        ' body plus back jump. Zero emits only the line number entry.
        If value Then
          Body.Process(definition)
          ' Sprung zurück auf den Anfagn.
          Dim diff As Integer = definition.MCS51Code.Offset - StartOffset
          ' The SJMP displacement counts from the end of its own two bytes, hence diff + 2.
          ' Example: StartOffset 100 and a 10-byte body give diff 10 and SJMP -12, which lands at
          ' 112 - 12 = 100. Outside that range an LJMP to the absolute StartOffset is emitted
          ' instead.
          If diff < SByte.MinValue OrElse diff + 2 > SByte.MaxValue Then
            Dim temp As UInt16 = definition.MCS51Code.Offset + 1
            definition.MCS51Code.LJMP(CUShort(StartOffset))
          Else
            definition.MCS51Code.SJMP(CSByte(-CSByte(diff + 2)))
          End If
        End If

      ElseIf condition.TypeInfo.MemorySpace And BxOmf51MemorySpace.DirectMemoryMask Then
        If condition.TypeInfo.IsAcc Then
          '          ae: cjne a,#55,bae ; =55 ? wenn nein > loop
          ' Code der Condition
          ' loop  jz repeatend
          '       ()
          '        jz condition | jz 0d 
          '               jmp
          ' repeatend:
          Dim bodySize As Integer = Me.Body.GetAssumedCodeSize
          Dim start As Integer
          ' The exit form is chosen from the estimate because the body isn't emitted yet. In the
          ' long form, a conditional jump of +3 hops over a placeholder LJMP 0 into the body, and
          ' that LJMP is the exit. start points at the LJMP's high address byte; its opcode is at
          ' Offset + 2.
          If bodySize > SByte.MaxValue Then
            start = definition.MCS51Code.Offset + 3
            ' When not negated, a nonzero accumulator enters the body through JNZ, and zero falls
            ' into the LJMP exit.
            If Not condition.NegateRuntimeResult Then
              definition.MCS51Code.JNZ(CSByte(3))
              definition.MCS51Code.LJMP(0)
            Else
              definition.MCS51Code.JZ(CSByte(3))
              definition.MCS51Code.LJMP(0)
            End If
          Else
            ' In the short form, a single JZ (JNZ when negated) with a placeholder displacement of
            ' 0 is the exit, and start is its displacement byte.
            start = definition.MCS51Code.Offset + 1
            If condition.NegateRuntimeResult Then
              definition.MCS51Code.JNZ(CSByte(0))
            Else
              definition.MCS51Code.JZ(CSByte(0))
            End If
          End If

          ' This is recorded after the test branch but with StartOffset, so the entry refers to
          ' the loop head.
          AddLineNumber(definition, StartOffset, condition, Nothing)

          ' start2 is where the body begins. In the short form it equals start + 1, the byte that
          ' the exit displacement counts from.
          Dim start2 As Integer = definition.MCS51Code.Offset
          Body.Process(definition)

          ' ls is the back distance from the loop end to the head. Example: JZ at 100 and a
          ' 15-byte body ending at 117 give ls 17, and SJMP -19 from 119 lands at 100.
          Dim ls As Integer = definition.MCS51Code.Offset - StartOffset
          If ls + 2 > SByte.MaxValue Then
            ls += 3
            Dim temp As UInt16 = definition.MCS51Code.Offset + 1
            definition.MCS51Code.LJMP(CUShort(StartOffset))
          Else
            ls += 2
            definition.MCS51Code.SJMP(CSByte(-CSByte(ls)))
          End If

          ' Compares the real body size against the form chosen from the estimate. A long exit
          ' that wasn't needed gives a warning. A short exit that cannot reach is an error.
          ' The exit emitted as 0 at start gets the loop end: the LJMP its offset in the code,
          ' the short branch diff, counted from start2, the byte after it.
          Dim diff As Integer = definition.MCS51Code.Offset - start2
          If bodySize > SByte.MaxValue Then
            If diff <= SByte.MaxValue Then
              BxCompiler.AddWarning("", Me.mWhileKeyword)
            End If
            ' LJMP takes the high address byte first, then the low byte.
            definition.MCS51Code.SetByte(start, CByte(definition.MCS51Code.Offset >> 8))
            definition.MCS51Code.SetByte(start + 1, CByte(definition.MCS51Code.Offset And &HFF))
          Else
            If diff > SByte.MaxValue Then
              BxCompiler.AddError(BxErrorID.RelativeJmpDestinationIsToFarAway, Me.WhileKeywordToken)
            End If
            ' Continuing the example: diff = 119 - 102 = 17 is written at 101, so JZ goes to 102 +
            ' 17 = 119, just past the SJMP. After the too-far error, the low byte is still
            ' written.
            definition.MCS51Code.SetByte(start, CByte(diff And &HFF))
          End If

        Else
          Throw New NotImplementedException
        End If


      ElseIf condition.TypeInfo.MemorySpace = BxOmf51MemorySpace.sbit Then
        ' beispiel:
        ' while(b0) {code}
        'L1: nop
        '    jnb b0,L2 ; 4
        '    ljmp 0 ; 7
        '    code
        '    sjmp L1
        'L2:

        ' beispiel:
        ' while(!b0) {code}
        'L1: nop
        '    jb b0,L2 ; 4
        '    ljmp 0 ; 7
        '    code
        '    sjmp L1
        'L2:
        Dim bodySize As Integer = Me.Body.GetAssumedCodeSize

        ' offset1 is the code position to patch with the exit target once the loop end is known.
        Dim offset1 As Integer 'wo s muss auf code ändern
        Dim offset2 As Integer

        ' In the long form, JC/JB with +3 skips the placeholder LJMP into the body, so when not
        ' negated a set bit enters the body. The carry uses JC/JNC, which take no bit address;
        ' other bits use JB/JNB with MemoryOffset as the bit address.
        If bodySize > SByte.MaxValue Then
          If condition.TypeInfo.IsCarryBit Then
            If Not condition.NegateRuntimeResult Then
              definition.MCS51Code.JC(CSByte(3)) ' ljmp 5
              definition.MCS51Code.LJMP(0) ' 5
            Else

              definition.MCS51Code.JNC(CSByte(3)) ' L2
              definition.MCS51Code.LJMP(0) ' 5
            End If
          Else
            If Not condition.NegateRuntimeResult Then
              definition.MCS51Code.JB(CByte(condition.TypeInfo.MemoryOffset), CSByte(3)) ' ljmp 5
              definition.MCS51Code.LJMP(0) ' 5
            Else
              definition.MCS51Code.JNB(CByte(condition.TypeInfo.MemoryOffset), CSByte(3)) ' L2
              definition.MCS51Code.LJMP(0) ' 5
            End If
          End If
          ' The LJMP's two address bytes are the last two bytes emitted.
          offset1 = definition.MCS51Code.Offset - 2
        Else
          ' In the short form, the exit is the inverse jump (JNC/JNB when not negated) with
          ' displacement 0. JC/JNC are two bytes long, so their displacement is at Offset + 1;
          ' JB/JNB also carry a bit address and take three bytes, so theirs is at Offset + 2.
          If condition.TypeInfo.IsCarryBit Then
            offset1 = definition.MCS51Code.Offset + 1
            If condition.NegateRuntimeResult Then
              definition.MCS51Code.JC(CSByte(0)) ' L2
            Else
              definition.MCS51Code.JNC(CSByte(0)) ' L2
            End If
          Else
            offset1 = definition.MCS51Code.Offset + 2
            If condition.NegateRuntimeResult Then
              definition.MCS51Code.JB(CByte(condition.TypeInfo.MemoryOffset), CSByte(0)) ' L2
            Else
              definition.MCS51Code.JNB(CByte(condition.TypeInfo.MemoryOffset), CSByte(0)) ' L2
            End If
          End If
        End If

        AddLineNumber(definition, StartOffset, condition, Nothing)
        ' s marks the body start and is used only to measure the emitted code against the
        ' estimate.
        Dim s As Integer = definition.MCS51Code.Offset
        Body.Process(definition)
        ' This is the same backward displacement as above: the distance from the head to the end
        ' of the two-byte SJMP. Out of range, an absolute LJMP to StartOffset replaces the SJMP.
        offset2 = definition.MCS51Code.Offset + 2 - StartOffset
        If offset2 < SByte.MinValue OrElse offset2 > SByte.MaxValue Then
          Dim temp As UInt16 = definition.MCS51Code.Offset + 1
          definition.MCS51Code.LJMP(CUShort(StartOffset))
          offset2 = 0
        Else
          definition.MCS51Code.SJMP(CSByte(-CSByte(offset2)))
        End If

        If bodySize > SByte.MaxValue Then
          Dim diff As Integer = definition.MCS51Code.Offset - s
          ' A long exit whose body turned out short enough for a relative jump gives only a
          ' warning, since the emitted code still works.
          If diff <= SByte.MaxValue Then
            BxCompiler.AddWarning("exppErrorMessageCodeSizeToSmall", Me.mWhileKeyword)
          End If
          ' The exit LJMP emitted as 0 gets the loop end's offset in the code.
          definition.MCS51Code.SetByte(offset1, CByte(definition.MCS51Code.Offset >> 8))
          definition.MCS51Code.SetByte(offset1 + 1, CByte(definition.MCS51Code.Offset And &HFF))
        Else
          ' The exit displacement counts from the byte after the displacement (offset1 + 1) to the
          ' loop end, and is written at offset1. Outside -128..127 it is error 114.
          offset2 = definition.MCS51Code.Offset - (offset1 + 1)
          If offset2 < SByte.MinValue OrElse offset2 > SByte.MaxValue Then
            BxCompiler.Singleton.ErrorList.Add(114, Me.WhileKeywordToken, BxErrorType.Error)
            offset2 = 0
          End If
          definition.MCS51Code.SetByte(offset1, CByte(offset2))
        End If

      Else
        ' Conditions in any other memory space throw NotImplementedException.
        Throw New NotImplementedException
      End If


    End Sub

  End Class


  ''' <summary>
  ''' Do-while node: the body is kept both as the single subnode and in mCode.
  ''' </summary>
  Public Class BxAstDoStatement
    Inherits BxAstIterationStatement
    Dim mDo As BxToken
    Dim mCode As BxAstStatement

    ''' <summary>
    ''' Token 1 is the body and token 4 the condition, and the condition is visited first. Any other
    ''' rule throws NotSupportedException.
    ''' </summary>
    Protected Overrides Sub Visit(ByVal node As Bridalio.Compiler.Parser.CalleVioReduction)
      Select Case node.ReducedRule.TableIndex
        Case RuleConstants.Rule_Iterationstatement_Do_While_Lparan_Rparan_Semi ' <DoStatement> ::= do <MSStatement> while '(' <CCExpression> ')' <NL> 
          mDo = node.Tokens(0).BxToken
          Me.mTestExpression = New ExpressionInfo(Nothing, Me)
          node.Tokens(4).Reduction.Visit(Me.mTestExpression)
          Dim visitor As New BxParseTreeStatementVisitor(Me)
          node.Tokens(1).Reduction.Visit(visitor)
          If Not visitor.ExtractedStatement Is Nothing Then
            Subnodes.Add(visitor.ExtractedStatement)
            mCode = visitor.ExtractedStatement
          End If
        Case Else
          Throw New System.NotSupportedException
      End Select
    End Sub

    Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
      Dim result As System.Windows.Forms.TreeNode = MyBase.ToTreeNode
      result.Text = "asStripMiDo"
      Return result
    End Function

    Public Overrides Function GetAssumedCodeSize() As Integer
      ' Vergleich
      ' sjmp (2)
      '   irgendwas
      ' ljmp (3)
      ' -> Sicherheitshalber bei Vergleichen und -> 3 einplanen.
      Dim size As Integer
      ' This is the same 10-byte allowance as the while loop, plus the body's estimate.
      size += 10
      If Me.mCode IsNot Nothing Then size += Me.mCode.GetAssumedCodeSize
      Return size
    End Function

    Public Overrides Sub Process(ByVal definition As BxAstDeclarationBase)
      ' No code is emitted; only a not-implemented error is recorded at the do token.
      BxCompiler.AddError(BxErrorID.NotImpementedError, Me.mDo)
    End Sub

  End Class

  ''' <summary>
  ''' For loop node. Depending on the rule, the initializer is either an expression in
  ''' mInitializeExpression or declarations in mDeclatarions, and the other one stays Nothing.
  ''' </summary>
  Public Class BxAstForStatement
    Inherits BxAstIterationStatement
    Dim mInitializeExpression As ExpressionInfo
    ' Für Akku legaler Ausdruch Assigment oder CCExpression 
    Dim mForExpression As ExpressionInfo
    Dim mDeclatarions As List(Of BxAstDeclaration)

    Dim mForKeyword As BxToken

    Public ReadOnly Property ForKeyword() As BxToken
      Get
        Return mForKeyword
      End Get
    End Property

    ' For ohne deklarierung
    Public ReadOnly Property InitializeExpression() As ExpressionInfo
      Get
        Return mInitializeExpression
      End Get
    End Property

    ''' <summary>
    ''' Wraps mDeclatarions anew on each call. In the assignment form that list is Nothing, and the
    ''' ReadOnlyCollection constructor throws ArgumentNullException, so callers check
    ''' InitializeExpression first.
    ''' </summary>
    Public ReadOnly Property Declaration() As ReadOnlyCollection(Of BxAstDeclaration)
      Get
        Return New ReadOnlyCollection(Of BxAstDeclaration)(mDeclatarions)
      End Get
    End Property
    Public ReadOnly Property IterateExpression() As ExpressionInfo
      Get
        Return mForExpression
      End Get
    End Property
    Public ReadOnly Property Body() As BxAstStatement
      Get
        Dim result As BxAstStatement = Nothing
        ' The declarations of rule 234 come first, so the body is the last subnode.
        If Subnodes.Count > 0 Then result = TryCast(Subnodes(Subnodes.Count - 1), BxAstStatement)
        Return result
      End Get
    End Property

    Protected Overrides Sub Visit(ByVal node As Bridalio.Compiler.Parser.CalleVioReduction)
      Select Case node.ReducedRule.TableIndex
        ' Declarations from token 2 are added to Subnodes before the body, which is what Body
        ' relies on.
        Case RuleConstants.Rule_Iterationstatement_For_Lparan_Semi_Rparan '<ForStatement> ::= for '(' <MCForDeclarationList> ';' <CCExpression> ';' <MSForExpression> ')' <MSStatement>
          Me.mForKeyword = node.Tokens(0).BxToken
          mDeclatarions = New List(Of BxAstDeclaration)(BxAstHilfsfunktionen.GetAllDeclarations(node.Tokens(2).Reduction))
          Subnodes.AddRange(mDeclatarions)
          Me.mTestExpression = New ExpressionInfo(Nothing, Me)
          node.Tokens(3).Reduction.Visit(mTestExpression)
          Me.mForExpression = New ExpressionInfo(Nothing, Me)
          node.Tokens(5).Reduction.Visit(mForExpression)
          Dim visitor As New BxParseTreeStatementVisitor(Me)
          node.Tokens(7).Reduction.Visit(visitor)
          If Not visitor.ExtractedStatement Is Nothing Then
            Subnodes.Add(visitor.ExtractedStatement)
          End If


        ' Initializer at token 2, test at token 4, iterate expression at token 6 and body at token
        ' 8; mDeclatarions stays Nothing here.
        Case RuleConstants.Rule_Iterationstatement_For_Lparan_Semi_Semi_Rparan ' <ForStatement> ::= for '(' <AssignmentExpression> ';' <CCExpression> ';' <MSForExpression> ')' <MSStatement> 
          Me.mForKeyword = node.Tokens(0).BxToken
          mInitializeExpression = New ExpressionInfo(Nothing, Me)
          node.Tokens(2).Reduction.Visit(mInitializeExpression)

          Me.mTestExpression = New ExpressionInfo(Nothing, Me)
          node.Tokens(4).Reduction.Visit(Me.mTestExpression)

          Me.mForExpression = New ExpressionInfo(Nothing, Me)
          node.Tokens(6).Reduction.Visit(Me.mForExpression)

          Dim visitor As New BxParseTreeStatementVisitor(Me)
          node.Tokens(8).Reduction.Visit(visitor)
          If Not visitor.ExtractedStatement Is Nothing Then
            Subnodes.Add(visitor.ExtractedStatement)
          End If


        Case Else
          Throw New System.NotSupportedException
      End Select
    End Sub

    Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
      Dim result As System.Windows.Forms.TreeNode = MyBase.ToTreeNode
      result.Text = "asStripMiFor"
      Return result
    End Function

    ''' <summary>
    ''' Each declaration is inserted at index 0, so the declarations end up ahead of the base nodes
    ''' in reverse source order. The iterate expression is appended last.
    ''' </summary>
    Public Overrides Function GetMetaDataTreenode() As System.Windows.Forms.TreeNode
      Dim treenode As TreeNode = MyBase.GetMetaDataTreenode
      If Me.mInitializeExpression IsNot Nothing Then
        treenode.Nodes.Insert(0, Me.mInitializeExpression.ToTreeNode)
      Else
        For Each decl As BxAstDeclaration In Me.Declaration
          treenode.Nodes.Insert(0, decl.ToTreeNode)
        Next
      End If

      treenode.Nodes.Add(Me.mForExpression.ToTreeNode)
      treenode.Text = "asStripMiFor"
      Return treenode
    End Function


    Public Overrides Function GetAssumedCodeSize() As Integer
      ' Vergleich
      ' sjmp (2)
      '   irgendwas
      ' ljmp (3)
      ' -> Sicherheitshalber bei Vergleichen und -> 3 einplanen.
      Dim size As Integer
      ' Three fixed 10-byte allowances, 30 in all, are added to the body's estimate.
      size += 10
      size += 10
      size += 10


      If Body IsNot Nothing Then size += Body.GetAssumedCodeSize

      Return size
    End Function

    Public Overrides Sub Process(ByVal definition As BxAstDeclarationBase)
      ' The assignment form passes without action. In the declaration form, mInitializeExpression
      ' is Nothing and Declaration is never Nothing, so error 113 is recorded and processing
      ' continues.
      If Not Me.mInitializeExpression Is Nothing Then

      ElseIf Not Me.Declaration Is Nothing Then
        BxCompiler.Singleton.ErrorList.Add(113, Me.mForKeyword, BxErrorType.Error)
      End If


      Dim EndCode As Integer
      Dim IterateCode As Integer
      Dim testResult As ExpressionResult = Nothing
      Dim IterateDistance As Integer
      If Not testResult Is Nothing Then
        If testResult.TypeInfo.IsIntegerConstant Then
          BxCompiler.Singleton.ErrorList.Add(70, Me.mForKeyword, BxErrorType.Error)
          Return
        Else
          If testResult.TypeInfo.IsAcc Then

          Else
            BxCompiler.Singleton.ErrorList.Add(70, Me.mForKeyword, BxErrorType.Error)
            Return
          End If

          Dim testres As ExpressionResult = testResult

          If testResult.Tokens.Count > 0 Then
            Dim first As BxToken = testResult.Tokens(0)
            Dim last As BxToken = testResult.Tokens(testResult.Tokens.Count - 1)
            Dim size As UInt16 = last.Position.Offset + last.OriginalText.Length - first.Position.Offset
          End If
          testres = Nothing
        End If
      Else
        IterateCode = -1
      End If

      ' When present, the body emits its code at the current offset.
      If Not Me.Body Is Nothing Then
        Me.Body.Process(definition)
      End If

      If EndCode > SByte.MaxValue Then
        BxCompiler.Singleton.ErrorList.Add(114, Me.mForKeyword, BxErrorType.Error)
        EndCode = 0
      Else
        EndCode += 2
      End If

      If IterateCode <> -1 Then
        ' Wert überprüfen
        If IterateDistance < SByte.MinValue OrElse IterateDistance > SByte.MaxValue Then
          BxCompiler.Singleton.ErrorList.Add(114, Me.mForKeyword, BxErrorType.Error)
          IterateDistance = 0
        End If
      End If

    End Sub
  End Class

End Namespace
