Imports Bridalio.MCS51.Assembler
Namespace Mcs51Comparison
''' <summary>
''' Bedingte Sprünge ausagend vom Ergebnis des Ausdrucks
''' </summary>
Friend Class ConditionGenerator
    ''' <summary>
    ''' Every generator built by the comparison tables receives this one segment. It is assigned
    ''' only in the constructor, so all resolvers from one ConditionGenerator share the same
    ''' CodeSegment.
    ''' </summary>
    Private segment As CodeSegment

    ''' <summary>
    ''' Every generator created in this class is given this segment, so it is rejected here when
    ''' missing rather than when a jump is generated.
    ''' </summary>
    Sub New(segment As CodeSegment)
        If segment Is Nothing Then Throw New ArgumentNullException(NameOf(segment))
        Me.segment = segment
    End Sub


    ''' <summary>
    ''' Picks a branch generator for one comparison by operator, then by the kinds of the left and
    ''' right operands, and returns a new instance on each call. The condition may be changed on the
    ''' way: its operands can be swapped, and for a not-equal bit test its right operand is
    ''' replaced. The result is Nothing only when both operands are ConstantData, for any of the six
    ''' operators. Every other unsupported operand kind or operator ends in ArgumentException.
    ''' </summary>
    Function CreateComparison(e As Conditions.CompareCondition) As Mcs51.Emitters.IResolver
        ' Checked first because the Select below calls e.GetOperator() and every table then reads
        ' e's operands.
        If e Is Nothing Then Throw New ArgumentNullException(NameOf(e))

        ' One private method per operator. The relational ones come in mirrored pairs (lt/gt,
        ' le/ge): a swapped comparison is always emitted with the generator the mirror operator
        ' uses for the swapped pair.
        Select Case e.GetOperator()
            Case CompOperator.Equal
                ' Each table's result is returned unchanged, including its Nothing for two
                ' ConstantData operands, so no further check happens here.
                Return bedingterSprung_eq(e)
            Case CompOperator.NotEqual
                Return bedingterSprung_ne(e)
            ' The relational tables form two independent mirrored pairs, lt with gt and le with
            ' ge. An edit to one of them needs checking only against its own mirror.
            Case CompOperator.GreaterEqual
                Return bedingterSprung_ge(e)
            Case CompOperator.GreaterThan
                Return bedingterSprung_gt(e)
            Case CompOperator.LessEqual
                Return bedingterSprung_le(e)
            Case CompOperator.LessThan
                Return bedingterSprung_lt(e)
            ' Only the six comparison operators have generators; any other operator value is
            ' rejected.
            Case Else
                Throw New ArgumentException(NameOf(e))
        End Select
    End Function


    ''' <summary>
    ''' Less-than table. Whenever the operands are swapped here, "b &lt; a" is emitted as "a &gt;
    ''' b", using exactly the generator that bedingterSprung_gt returns for that pair. Changing a
    ''' generator here means checking the matching gt entry too.
    ''' </summary>
    Private Function bedingterSprung_lt(ByRef e As Conditions.CompareCondition) As Mcs51.Emitters.IResolver
        ' The left kind picks the row group and the right kind the entry. Only Accu, the direct
        ' kinds, @R0/@R1, R0 to R7 and ConstantData are accepted on the left; bits and Carry reach
        ' Case Else.
        Select Case e.GetLeft().Typ
            ' The tables rank operand kinds as Accu, then R0 to R7, then @R0/@R1, then the direct
            ' kinds, then ConstantData. Every swap moves the higher-ranked operand to the left, so
            ' for any non-bit pair that gets a generator the left operand ranks at least as high
            ' as the right. Accu ranks highest, so no entry in this row swaps.
            Case ExpressionType.Accu
                Select Case e.GetRight().Typ
                    ' Accu on both sides is grouped with the direct operands and uses the
                    ' accumulator/direct generator.
                    Case ExpressionType.Accu,
                        ExpressionType.Constant,
                        ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                        ExpressionType.DATA
                        ' bedingterSprung_gt also returns this generator after swapping a
                        ' direct-kind/Accu pair, so from both tables it sees Accu on the left and
                        ' the direct kind on the right. "A < A" lands here too.
                        Return New Mcs51.Patches.AccumulatorCompareDirect.AccumulatorCompareDirectBranch(segment)

                    ' ConstantData is kept apart from Constant: Constant sits with the direct
                    ' kinds, while ConstantData gets its own generators in every table.
                    Case ExpressionType.ConstantData
                        ' Example: "A < #20" keeps its order. gt swaps "#20 > A" onto this same
                        ' generator.
                        Return New Mcs51.Patches.AccumulatorCompareImmediate.AccumulatorCompareImmediateBranch(segment)

                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        ' Example: "A < R2" keeps its order. gt reaches this generator for "R2 >
                        ' A" after swapping, so the register is on the right either way.
                        Return New Mcs51.Patches.StackWordCompare.StackWordCompareBranch(segment)

                    Case ExpressionType.AtR0, ExpressionType.AtR1
                        ' Example: "A < @R1" keeps its order. gt swaps "@R1 > A" onto this
                        ' generator.
                        Return New Mcs51.Patches.StackByteCompare.StackByteCompareBranch(segment)

                    Case Else
                        ' A right operand of a kind not listed, such as Carry, BIT or Bool, ends
                        ' here.
                        Throw New ArgumentException(NameOf(e))
                End Select


            ' Direct left operand. It keeps its place only against another direct kind or
            ' ConstantData, since both rank equal or lower.
            Case ExpressionType.Constant,
                 ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                 ExpressionType.DATA
                ' On the right only Constant and DATA count as same-kind operands here. An aR0 to
                ' aR7 right operand is not listed, so it reaches Case Else and throws, in this
                ' table and in the direct rows of the other five.
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        ' Example: "X < A" becomes "A > X", which bedingterSprung_gt also handles
                        ' with CompareDirectValueBranch.
                        e.SwapOperands()
                        Return New Mcs51.Emitters.CompareDirectValue.CompareDirectValueBranch(segment)

                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        e.SwapOperands()
                        ' @R0/@R1 outrank the direct kinds. "X < @R1" therefore becomes "@R1 > X"
                        ' and uses the generator gt picks for an indirect left and direct right
                        ' without swapping.
                        Return New Mcs51.Encoders.AccumulatorBranch.AccumulatorBranchEncoder(segment)


                    ' ConstantData ranks lowest, so with a direct left operand it stays on the
                    ' right and no swap is needed.
                    Case ExpressionType.ConstantData
                        ' gt reaches the same generator for "#n > X" after its swap, so this
                        ' generator sees the direct operand on the left from both tables.
                        Return New Mcs51.Patches.AccumulatorLoadCompare.AccumulatorLoadCompareBranch(segment)

                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        e.SwapOperands()
                        ' Example: "X < R5" becomes "R5 > X". gt maps R0 to R7 against a direct
                        ' kind to AccumulatorBranchWideEncoder without a swap.
                        Return New Mcs51.Encoders.AccumulatorBranchWide.AccumulatorBranchWideEncoder(segment)

                    ' Same-kind pairs cannot be fixed by swapping, so each relational table has
                    ' its own generator for them.
                    Case ExpressionType.Constant,
                         ExpressionType.DATA
                        ' Only lt returns this generator. For the same pair of direct kinds, gt
                        ' returns SwappedOperandEncoder.
                        Return New Mcs51.Patches.AccumulatorDirectCompare.AccumulatorDirectCompareBranch(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select

            ' The indirect row swaps only against the two kinds ranked above it, Accu and R0 to
            ' R7.
            Case ExpressionType.AtR0,
                 ExpressionType.AtR1
                Select Case e.GetRight().Typ
                    ' Example: "@R0 < A" is emitted as "A > @R0" with the generator gt uses for
                    ' Accu against @R0/@R1.
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        Return New Mcs51.Emitters.SetCarrySubtract.SetCarrySubtractBranch(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        ' Example: "@R0 < X" keeps its order. gt swaps "X > @R0" onto this same
                        ' generator, so in this class it always sees the indirect operand on the
                        ' left.
                        Return New Mcs51.Patches.StackSubtractBranch.StackSubtractBranch2(segment)

                    ' Both operands indirect; order is kept, and this pair has its own generator.
                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        Return New Mcs51.Patches.WideStackCompare.WideStackCompareBranch(segment)


                    Case ExpressionType.ConstantData
                        ' Example: "@R1 < #3" keeps its order. gt reaches this generator for "#3 >
                        ' @R1" by swapping.
                        Return New Mcs51.Patches.IndirectRegisterCompare.IndirectRegisterCompareBranch(segment)

                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        ' R0 to R7 outrank @R0/@R1. Example: "@R1 < R3" becomes "R3 > @R1".
                        e.SwapOperands()
                        Return New Mcs51.Encoders.CompareBranchWide.CompareBranchWideEncoder(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select

            ' A register left operand is swapped only when the right is Accu, the one kind ranked
            ' above it.
            Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                ' Against every kind except Accu, the register stays on the left, another register
                ' included.
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        ' Example: "R4 < A" becomes "A > R4". bedingterSprung_gt returns
                        ' SetCarryRegisterBranch for Accu against a register without swapping.
                        Return New Mcs51.Emitters.SetCarryRegister.SetCarryRegisterBranch(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        ' Also the target of gt's swap of "X > R3" to "R3 < X", so this generator
                        ' sees the register on the left from both tables.
                        Return New Encoders.CompareRegisterDirect.CompareRegisterDirect2(segment)

                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        ' Example: "R2 < @R0" keeps its order. gt swaps "@R0 > R2" onto this same
                        ' generator.
                        Return New Mcs51.Patches.RegisterStackCompare.RegisterStackCompareBranch(segment)


                    Case ExpressionType.ConstantData
                        ' Example: "R7 < #1" keeps its order. gt reaches this generator for "#1 >
                        ' R7" after swapping.
                        Return New Mcs51.Patches.RegisterImmediateCompare.RegisterImmediateCompareBranch(segment)

                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        ' A register pair stays as written, e.g. "R1 < R2". gt uses
                        ' CompareBranchAltEncoder for register pairs, so only lt returns this
                        ' generator.
                        Return New Encoders.CompareCarryRegister.CompareCarryRegister2(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select


            ' A ConstantData left operand is swapped against every other kind so that ConstantData
            ' always ends up on the right. Example: "#10 < A" becomes "A > #10".
            Case ExpressionType.ConstantData
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        ' gt returns this generator for "A > #n" without a swap, so the immediate
                        ' value is on the right from both tables.
                        Return New Mcs51.Emitters.CompareImmediate.CompareImmediateBranch(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        e.SwapOperands()
                        ' Example: "#7 < X" becomes "X > #7", matching gt's unswapped entry for a
                        ' direct kind against ConstantData.
                        Return New Mcs51.Encoders.DirectValueBranch.DirectValueBranchEncoder(segment)

                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        e.SwapOperands()
                        ' Example: "#7 < @R0" becomes "@R0 > #7".
                        Return New Mcs51.Encoders.ValueBranch.ValueBranchEncoder(segment)


                    ' Two ConstantData operands: no generator is chosen and Nothing is returned,
                    ' not an exception.
                    Case ExpressionType.ConstantData
                        ' CreateComparison passes this Nothing straight through. A caller
                        ' comparing two ConstantData values therefore gets Nothing from any of the
                        ' six operators and has to test for it before use.
                        Return Nothing

                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        e.SwapOperands()
                        ' Example: "#7 < R2" becomes "R2 > #7".
                        Return New Mcs51.Encoders.ValueBranchWide.ValueBranchWideEncoder(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select

            ' Carry and BIT have no relational generators; only bedingterSprung_eq and
            ' bedingterSprung_ne accept them.
            Case Else
                ' A Bool left operand also ends here; Bool is accepted only on the right of the
                ' bit comparisons.
                Throw New ArgumentException(NameOf(e))
        End Select
    End Function
    ''' <summary>
    ''' Less-or-equal table. When swapped, "b &lt;= a" is emitted as "a &gt;= b" with the generator
    ''' bedingterSprung_ge uses for the swapped pair, so the two tables must be changed together.
    ''' </summary>
    Private Function bedingterSprung_le(ByRef e As Conditions.CompareCondition) As Mcs51.Emitters.IResolver
        ' Uses the same ranking and swap rule as bedingterSprung_lt. Here a swapped pair takes the
        ' generator bedingterSprung_ge gives the exchanged pair.
        Select Case e.GetLeft().Typ
            ' Accu ranks highest, so no entry in this row swaps.
            Case ExpressionType.Accu
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu,
                        ExpressionType.Constant,
                        ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                        ExpressionType.DATA
                        ' Accu against Accu is taken here too, so "A <= A" uses this generator as
                        ' written.
                        Return New Mcs51.Emitters.CompareAccumulatorDirectBranch(segment)

                    Case ExpressionType.ConstantData
                        ' Example: "A <= #5" keeps its order. ge swaps "#5 >= A" onto this
                        ' generator.
                        Return New Mcs51.Encoders.ConditionalBranch.ConditionalBranchEncoder(segment)


                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        ' Example: "A <= R6" keeps its order. ge's swap of "R6 >= A" arrives at
                        ' this same generator.
                        Return New Mcs51.Emitters.PushCompareBranch(segment)


                    Case ExpressionType.AtR0, ExpressionType.AtR1
                        ' Example: "A <= @R0" keeps its order. ge swaps "@R0 >= A" onto it.
                        Return New Mcs51.Encoders.SingleOperandBranch.SingleOperandBranchEncoder(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select


            ' As in lt, an aR0 to aR7 right operand is not listed in this row and throws.
            Case ExpressionType.Constant,
                 ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                 ExpressionType.DATA
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        ' Example: "X <= A" becomes "A >= X", which ge maps to
                        ' AccumulatorDirectBranchEmitter as well.
                        e.SwapOperands()
                        Return New Mcs51.Emitters.AccumulatorDirect.AccumulatorDirectBranchEmitter(segment)


                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        e.SwapOperands()
                        ' Example: "X <= @R1" becomes "@R1 >= X". ge picks SubtractDirectBranch
                        ' for an indirect left and direct right without swapping.
                        Return New Mcs51.Emitters.SubtractDirect.SubtractDirectBranch(segment)


                    Case ExpressionType.ConstantData
                        ' ConstantData stays on the right, so "X <= #9" keeps its order. ge swaps
                        ' "#9 >= X" to reach this generator.
                        Return New Mcs51.Emitters.PushDirectSubtractBranch(segment)


                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        e.SwapOperands()
                        ' Example: "X <= R2" becomes "R2 >= X", the pair ge maps to
                        ' CompareRegisterToDirectBranch unswapped.
                        Return New Mcs51.Emitters.CompareRegisterToDirect.CompareRegisterToDirectBranch(segment)


                    ' Same-kind direct pair; left as written.
                    Case ExpressionType.Constant,
                         ExpressionType.DATA
                        ' For the same pair of direct kinds, ge returns
                        ' CompareDirect.CompareDirectBranch, so only le returns this generator.
                        Return New Mcs51.Emitters.PushDirectSubtractDirectBranch(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select

            ' Swaps only against Accu and R0 to R7; direct kinds, another indirect operand and
            ' ConstantData stay on the right.
            Case ExpressionType.AtR0,
                 ExpressionType.AtR1
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        ' Example: "@R0 <= A" becomes "A >= @R0".
                        Return New Mcs51.Emitters.ImmediateCompare.ImmediateCompareBranchEmitter(segment)

                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        ' Example: "@R1 <= X" keeps its order. ge swaps "X >= @R1" onto this same
                        ' generator.
                        Return New Mcs51.Emitters.PushIndirectCompareBranch(segment)

                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        ' Two indirect operands, e.g. "@R0 <= @R1", stay as written. ge uses
                        ' DualOffsetBranchEmitter for that pair.
                        Return New Mcs51.Emitters.PushDoubleCompareBranch(segment)

                    Case ExpressionType.ConstantData
                        ' Mcs51.Emitters.CompareRegisterBranch is a different type from
                        ' Mcs51.Emitters.CompareRegister.CompareRegisterBranch, which the
                        ' register/ConstantData entries use. Example: "@R0 <= #4" keeps its order.
                        Return New Mcs51.Emitters.CompareRegisterBranch(segment)

                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        e.SwapOperands()
                        ' Example: "@R0 <= R3" becomes "R3 >= @R0".
                        Return New Mcs51.Emitters.SubtractIndirect.SubtractIndirectBranch(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select

            ' Only an Accu right operand is swapped in this row.
            Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        ' Example: "R1 <= A" becomes "A >= R1".
                        Return New Mcs51.Emitters.OffsetImmediate.OffsetImmediateBranchEmitter(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        ' Example: "R1 <= X" keeps its order. ge reaches this generator for "X >=
                        ' R1" after swapping.
                        Return New Mcs51.Emitters.PushRegisterSubtractDirectBranch(segment)

                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        ' Example: "R1 <= @R0" keeps its order. ge swaps "@R0 >= R1" onto it.
                        Return New Mcs51.Emitters.PushRegisterCompareBranch(segment)

                    Case ExpressionType.ConstantData
                        ' Example: "R7 <= #2" keeps its order. ge swaps "#2 >= R7" onto this
                        ' generator.
                        Return New Mcs51.Emitters.CompareRegisterImmediateBranch(segment)


                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        ' A register pair stays as written, e.g. "R1 <= R2". ge uses
                        ' SubtractWordBranch for register pairs.
                        Return New Mcs51.Emitters.PushRegisterSubtractRegisterBranch(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select


            ' Every right kind except ConstantData is swapped to the left here.
            Case ExpressionType.ConstantData
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        ' Example: "#5 <= A" becomes "A >= #5", matching the ge entry for Accu
                        ' against ConstantData.
                        e.SwapOperands()
                        Return New Mcs51.Emitters.AccumulatorImmediate.AccumulatorImmediateBranchEmitter(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        e.SwapOperands()
                        ' Example: "#3 <= X" becomes "X >= #3".
                        Return New Mcs51.Emitters.CompareAccumulator.CompareAccumulatorBranch(segment)

                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        e.SwapOperands()
                        ' Example: "#3 <= @R1" becomes "@R1 >= #3".
                        Return New Mcs51.Emitters.IndirectImmediate.IndirectImmediateBranchEmitter(segment)

                    ' As in every table, two ConstantData operands give Nothing.
                    Case ExpressionType.ConstantData
                        Return Nothing

                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        e.SwapOperands()
                        ' Example: "#3 <= R0" becomes "R0 >= #3" and takes
                        ' CompareRegister.CompareRegisterBranch, the generator ge returns for a
                        ' register against ConstantData.
                        Return New Mcs51.Emitters.CompareRegister.CompareRegisterBranch(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select

            Case Else
                ' Carry, BIT and Bool left operands have no less-or-equal entries.
                Throw New ArgumentException(NameOf(e))
        End Select
    End Function

    ''' <summary>
    ''' Greater-than table, the mirror of bedingterSprung_lt. Swapped entries reuse the lt generator
    ''' for the swapped pair. Example: "X &gt; A" becomes "A &lt; X" with
    ''' AccumulatorCompareDirectBranch.
    ''' </summary>
    Private Function bedingterSprung_gt(ByRef e As Conditions.CompareCondition) As Mcs51.Emitters.IResolver
        ' Follows the ranking of bedingterSprung_lt. Every swap here moves the higher-ranked
        ' operand left and takes lt's generator for the exchanged pair, e.g. "@R0 > A" is handled
        ' as "A < @R0".
        Select Case e.GetLeft().Typ
            ' Accu ranks highest, so this row never swaps.
            Case ExpressionType.Accu
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu,
                         ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        ' Accu against Accu lands here as well, so "A > A" uses this generator as
                        ' written.
                        Return New Mcs51.Emitters.CompareDirectValue.CompareDirectValueBranch(segment)


                    Case ExpressionType.ConstantData
                        ' Example: "A > #12" keeps its order. lt swaps "#12 < A" onto this
                        ' generator.
                        Return New Mcs51.Emitters.CompareImmediate.CompareImmediateBranch(segment)


                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        ' Example: "A > R3" keeps its order. It is shared with lt's swap of "R3 <
                        ' A".
                        Return New Mcs51.Emitters.SetCarryRegister.SetCarryRegisterBranch(segment)


                    Case ExpressionType.AtR0, ExpressionType.AtR1
                        ' Example: "A > @R1" keeps its order.
                        Return New Mcs51.Emitters.SetCarrySubtract.SetCarrySubtractBranch(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select


            ' As in the other tables, an aR0 to aR7 right operand is not listed here and throws.
            Case ExpressionType.Constant,
                  ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                  ExpressionType.DATA
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        Return New Mcs51.Patches.AccumulatorCompareDirect.AccumulatorCompareDirectBranch(segment)


                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        e.SwapOperands()
                        ' Example: "X > @R0" becomes "@R0 < X".
                        Return New Mcs51.Patches.StackSubtractBranch.StackSubtractBranch2(segment)


                    Case ExpressionType.ConstantData
                        ' Example: "X > #1" keeps its order. lt reaches this generator by swapping
                        ' "#1 < X".
                        Return New Mcs51.Encoders.DirectValueBranch.DirectValueBranchEncoder(segment)


                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        e.SwapOperands()
                        ' Example: "X > R4" becomes "R4 < X".
                        Return New Encoders.CompareRegisterDirect.CompareRegisterDirect2(segment)


                    ' Same-kind direct pair; left as written.
                    Case ExpressionType.Constant,
                         ExpressionType.DATA
                        ' Only gt returns SwappedOperandEncoder. lt uses
                        ' AccumulatorDirectCompareBranch for the same pair.
                        Return New Mcs51.Encoders.SwappedOperand.SwappedOperandEncoder(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select

            ' Swaps only against Accu and R0 to R7.
            Case ExpressionType.AtR0,
                 ExpressionType.AtR1
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        ' Example: "@R1 > A" becomes "A < @R1".
                        Return New Mcs51.Patches.StackByteCompare.StackByteCompareBranch(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        ' Example: "@R0 > X" keeps its order. It is shared with lt's swap of "X <
                        ' @R0".
                        Return New Mcs51.Encoders.AccumulatorBranch.AccumulatorBranchEncoder(segment)


                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        ' Example: "@R0 > @R1" keeps its order. lt uses WideStackCompareBranch for
                        ' that pair.
                        Return New Mcs51.Encoders.CompareBranch.CompareBranchEncoder(segment)


                    Case ExpressionType.ConstantData
                        ' Example: "@R1 > #0" keeps its order. lt swaps "#0 < @R1" onto this
                        ' generator.
                        Return New Mcs51.Encoders.ValueBranch.ValueBranchEncoder(segment)


                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        e.SwapOperands()
                        ' Example: "@R0 > R6" becomes "R6 < @R0".
                        Return New Mcs51.Patches.RegisterStackCompare.RegisterStackCompareBranch(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select

            ' Only an Accu right operand is swapped in this row.
            Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        ' Example: "R0 > A" becomes "A < R0".
                        Return New Mcs51.Patches.StackWordCompare.StackWordCompareBranch(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        ' Example: "R2 > X" keeps its order. lt arrives here for "X < R2" after
                        ' swapping.
                        Return New Mcs51.Encoders.AccumulatorBranchWide.AccumulatorBranchWideEncoder(segment)


                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        ' Example: "R2 > @R0" keeps its order.
                        Return New Mcs51.Encoders.CompareBranchWide.CompareBranchWideEncoder(segment)


                    Case ExpressionType.ConstantData
                        ' Example: "R2 > #8" keeps its order. lt swaps "#8 < R2" onto it.
                        Return New Mcs51.Encoders.ValueBranchWide.ValueBranchWideEncoder(segment)


                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        ' A register pair stays as written, e.g. "R1 > R2". lt uses
                        ' CompareCarryRegister2 for register pairs.
                        Return New Mcs51.Encoders.CompareBranchAlt.CompareBranchAltEncoder(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select

            ' Every right kind except ConstantData is swapped to the left.
            Case ExpressionType.ConstantData
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        ' Example: "#4 > A" becomes "A < #4".
                        Return New Mcs51.Patches.AccumulatorCompareImmediate.AccumulatorCompareImmediateBranch(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        e.SwapOperands()
                        ' Example: "#4 > X" becomes "X < #4".
                        Return New Mcs51.Patches.AccumulatorLoadCompare.AccumulatorLoadCompareBranch(segment)


                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        e.SwapOperands()
                        ' Example: "#4 > @R0" becomes "@R0 < #4".
                        Return New Mcs51.Patches.IndirectRegisterCompare.IndirectRegisterCompareBranch(segment)


                    ' Two ConstantData operands give Nothing.
                    Case ExpressionType.ConstantData
                        Return Nothing

                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        e.SwapOperands()
                        ' Example: "#4 > R5" becomes "R5 < #4".
                        Return New Mcs51.Patches.RegisterImmediateCompare.RegisterImmediateCompareBranch(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select


            Case Else
                ' Carry, BIT and Bool left operands end here.
                Throw New ArgumentException(NameOf(e))
        End Select
    End Function
    ''' <summary>
    ''' Greater-or-equal table, the mirror of bedingterSprung_le. Swapped entries reuse the le
    ''' generator for the swapped pair.
    ''' </summary>
    Private Function bedingterSprung_ge(ByRef e As Conditions.CompareCondition) As Mcs51.Emitters.IResolver
        ' Same ranking as the other tables. A swapped pair takes the generator bedingterSprung_le
        ' gives the exchanged pair.
        Select Case e.GetLeft().Typ
            ' Accu ranks highest, so this row never swaps.
            Case ExpressionType.Accu
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu,
                        ExpressionType.Constant,
                        ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                        ExpressionType.DATA
                        ' Both "A >= A" and "A >= X" keep their order. le swaps "X <= A" onto this
                        ' generator.
                        Return New Mcs51.Emitters.AccumulatorDirect.AccumulatorDirectBranchEmitter(segment)

                    Case ExpressionType.ConstantData
                        ' Example: "A >= #200" keeps its order.
                        Return New Mcs51.Emitters.AccumulatorImmediate.AccumulatorImmediateBranchEmitter(segment)


                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        ' Example: "A >= R2" keeps its order. le's swap of "R2 <= A" arrives at
                        ' this same generator.
                        Return New Mcs51.Emitters.OffsetImmediate.OffsetImmediateBranchEmitter(segment)


                    Case ExpressionType.AtR0, ExpressionType.AtR1
                        ' Example: "A >= @R0" keeps its order. le swaps "@R0 <= A" onto it.
                        Return New Mcs51.Emitters.ImmediateCompare.ImmediateCompareBranchEmitter(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select


            ' As in the other tables, an aR0 to aR7 right operand is not listed here and throws.
            Case ExpressionType.Constant,
                 ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                 ExpressionType.DATA
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        ' Example: "X >= A" becomes "A <= X", which le handles with
                        ' CompareAccumulatorDirectBranch.
                        e.SwapOperands()
                        Return New Mcs51.Emitters.CompareAccumulatorDirectBranch(segment)


                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        e.SwapOperands()
                        ' Example: "X >= @R0" becomes "@R0 <= X".
                        Return New Mcs51.Emitters.PushIndirectCompareBranch(segment)


                    Case ExpressionType.ConstantData
                        ' Example: "X >= #6" keeps its order. le reaches this generator by
                        ' swapping "#6 <= X".
                        Return New Mcs51.Emitters.CompareAccumulator.CompareAccumulatorBranch(segment)


                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        e.SwapOperands()
                        ' Example: "X >= R1" becomes "R1 <= X".
                        Return New Mcs51.Emitters.PushRegisterSubtractDirectBranch(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.DATA
                        ' Only ge returns CompareDirect.CompareDirectBranch. For the same pair of
                        ' direct kinds, le returns PushDirectSubtractDirectBranch.
                        Return New Mcs51.Emitters.CompareDirect.CompareDirectBranch(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select

            ' Swaps only against Accu and R0 to R7.
            Case ExpressionType.AtR0,
                 ExpressionType.AtR1
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        ' Example: "@R0 >= A" becomes "A <= @R0".
                        Return New Mcs51.Encoders.SingleOperandBranch.SingleOperandBranchEncoder(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        ' Example: "@R1 >= X" keeps its order. le swaps "X <= @R1" onto it.
                        Return New Mcs51.Emitters.SubtractDirect.SubtractDirectBranch(segment)


                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        ' Example: "@R0 >= @R1" keeps its order. le gives that pair
                        ' PushDoubleCompareBranch.
                        Return New Mcs51.Emitters.DualOffset.DualOffsetBranchEmitter(segment)


                    Case ExpressionType.ConstantData
                        ' Example: "@R0 >= #1" keeps its order.
                        Return New Mcs51.Emitters.IndirectImmediate.IndirectImmediateBranchEmitter(segment)

                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        e.SwapOperands()
                        ' Example: "@R1 >= R7" becomes "R7 <= @R1".
                        Return New Mcs51.Emitters.PushRegisterCompareBranch(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select

            ' Only an Accu right operand is swapped in this row.
            Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        ' Example: "R3 >= A" becomes "A <= R3".
                        Return New Mcs51.Emitters.PushCompareBranch(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        ' Example: "R3 >= X" keeps its order. le arrives here for "X <= R3" after
                        ' swapping.
                        Return New Mcs51.Emitters.CompareRegisterToDirect.CompareRegisterToDirectBranch(segment)


                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        ' Example: "R3 >= @R0" keeps its order.
                        Return New Mcs51.Emitters.SubtractIndirect.SubtractIndirectBranch(segment)


                    Case ExpressionType.ConstantData
                        ' Example: "R3 >= #2" keeps its order. le swaps "#2 <= R3" onto it.
                        Return New Mcs51.Emitters.CompareRegister.CompareRegisterBranch(segment)


                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        ' Example: "R3 >= R4" keeps its order. Only ge returns SubtractWordBranch.
                        Return New Mcs51.Emitters.SubtractWord.SubtractWordBranch(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select


            ' Every right kind except ConstantData is swapped to the left.
            Case ExpressionType.ConstantData
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        ' Example: "#9 >= A" becomes "A <= #9".
                        Return New Mcs51.Encoders.ConditionalBranch.ConditionalBranchEncoder(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        e.SwapOperands()
                        ' Example: "#9 >= X" becomes "X <= #9".
                        Return New Mcs51.Emitters.PushDirectSubtractBranch(segment)


                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        e.SwapOperands()
                        ' Example: "#9 >= @R1" becomes "@R1 <= #9". Like le, this uses
                        ' Mcs51.Emitters.CompareRegisterBranch, not the type in the
                        ' CompareRegister namespace.
                        Return New Mcs51.Emitters.CompareRegisterBranch(segment)


                    ' Two ConstantData operands give Nothing.
                    Case ExpressionType.ConstantData
                        Return Nothing

                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        e.SwapOperands()
                        ' Example: "#9 >= R0" becomes "R0 <= #9".
                        Return New Mcs51.Emitters.CompareRegisterImmediateBranch(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select

            Case Else
                ' Carry, BIT and Bool left operands have no greater-or-equal entries.
                Throw New ArgumentException(NameOf(e))
        End Select
    End Function


    ''' <summary>
    ''' Not-equal table. Inequality is symmetric, so a swap keeps the operator and reuses the
    ''' generator of the swapped pair from this same table. It also accepts Carry and BIT on the
    ''' left, which the relational tables reject.
    ''' </summary>
    Private Function bedingterSprung_ne(ByRef e As Conditions.CompareCondition) As Mcs51.Emitters.IResolver
        ' Uses the same ranking and swap rule as the relational tables. Apart from
        ' BoolBranchGenerator, ne and eq share no generator type.
        Select Case e.GetLeft().Typ
            ' Accu ranks highest, so this row never swaps.
            Case ExpressionType.Accu
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu,
                        ExpressionType.Constant,
                        ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                        ExpressionType.DATA
                        ' Both "A <> A" and "A <> X" keep their order.
                        Return New Encoders.CompareAccumulatorDirect.CompareAccumulatorDirect2(segment)


                    Case ExpressionType.ConstantData
                        ' Example: "A <> #0" keeps its order. "#0 <> A" is swapped onto this
                        ' generator.
                        Return New Encoders.CompareAccumulatorImmediate.CompareAccumulatorImmediate2(segment)

                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        ' Example: "A <> R2" keeps its order. "R2 <> A" arrives here after
                        ' swapping.
                        Return New Encoders.XorRegisterZero.XorRegisterZero2(segment)


                    Case ExpressionType.AtR0, ExpressionType.AtR1
                        ' Example: "A <> @R0" keeps its order.
                        Return New Encoders.XorIndirectZero.XorIndirectZero2(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select


            ' As in the other tables, an aR0 to aR7 right operand is not listed here and throws.
            Case ExpressionType.Constant,
                 ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                 ExpressionType.DATA
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        ' Example: "X <> A" becomes "A <> X" and uses the same generator as the
                        ' Accu row.
                        e.SwapOperands()
                        Return New Encoders.CompareAccumulatorDirect.CompareAccumulatorDirect2(segment)


                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        e.SwapOperands()
                        ' Example: "X <> @R1" becomes "@R1 <> X". That is the generator the
                        ' indirect row returns for a direct right operand.
                        Return New Encoders.DirectXorBranch.DirectXorBranch2(segment)


                    Case ExpressionType.ConstantData
                        ' Example: "X <> #3" keeps its order. "#3 <> X" swaps onto it.
                        Return New Encoders.CompareDirectImmediate.CompareDirectImmediate2(segment)

                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        e.SwapOperands()
                        ' Example: "X <> R3" becomes "R3 <> X", matching the register row's entry
                        ' for a direct right operand.
                        Return New Mcs51.Relocation.Compare.CompareRelocator(segment)


                    ' Same-kind direct pair; left as written.
                    Case ExpressionType.Constant,
                         ExpressionType.DATA
                        Return New Encoders.CompareDirectDirect.CompareDirectDirect2(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select


            ' Swaps only against Accu and R0 to R7.
            Case ExpressionType.AtR0,
                 ExpressionType.AtR1
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        ' Example: "@R0 <> A" becomes "A <> @R0".
                        Return New Encoders.XorIndirectZero.XorIndirectZero2(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        ' Example: "@R1 <> X" keeps its order.
                        Return New Encoders.DirectXorBranch.DirectXorBranch2(segment)


                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        ' Example: "@R0 <> @R1" keeps its order.
                        Return New Encoders.MoveIndirectXorBranch.MoveIndirectXorBranch2(segment)


                    Case ExpressionType.ConstantData
                        ' Example: "@R0 <> #5" keeps its order.
                        Return New Encoders.CompareIndirectImmediate.CompareIndirectImmediate2(segment)

                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        e.SwapOperands()
                        ' Example: "@R0 <> R4" becomes "R4 <> @R0".
                        Return New Mcs51.Relocation.Direct.DirectRelocator(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select

            ' Only an Accu right operand is swapped in this row.
            Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        ' Example: "R5 <> A" becomes "A <> R5".
                        Return New Encoders.XorRegisterZero.XorRegisterZero2(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        ' Example: "R5 <> X" keeps its order.
                        Return New Mcs51.Relocation.Compare.CompareRelocator(segment)


                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        ' Example: "R5 <> @R1" keeps its order.
                        Return New Mcs51.Relocation.Direct.DirectRelocator(segment)


                    Case ExpressionType.ConstantData
                        ' Example: "R5 <> #1" keeps its order.
                        Return New Mcs51.Relocation.Bit.BitRelocator(segment)


                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        ' Example: "R5 <> R6" keeps its order.
                        Return New Mcs51.Relocation.Indirect.IndirectRelocator(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select


            ' Every right kind except ConstantData is swapped to the left.
            Case ExpressionType.ConstantData
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        ' Example: "#2 <> A" becomes "A <> #2".
                        Return New Encoders.CompareAccumulatorImmediate.CompareAccumulatorImmediate2(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        e.SwapOperands()
                        ' Example: "#2 <> X" becomes "X <> #2".
                        Return New Encoders.CompareDirectImmediate.CompareDirectImmediate2(segment)


                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        e.SwapOperands()
                        ' Example: "#2 <> @R0" becomes "@R0 <> #2".
                        Return New Encoders.CompareIndirectImmediate.CompareIndirectImmediate2(segment)


                    ' Two ConstantData operands give Nothing.
                    Case ExpressionType.ConstantData
                        Return Nothing

                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        e.SwapOperands()
                        ' Example: "#2 <> R1" becomes "R1 <> #2".
                        Return New Mcs51.Relocation.Bit.BitRelocator(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select


            ' Bit comparisons are handled by rewriting "bit <> v" as "bit = not v", so the
            ' equality bit generator can serve both operators. Only Bool or ConstantData may be on
            ' the right.
            Case ExpressionType.Carry, ExpressionType.BIT

                ' Unlike the bit case in bedingterSprung_eq, no operator check is made here; the
                ' NotEqual dispatch in CreateComparison is what leads here.
                Select Case e.GetRight().Typ
                    Case ExpressionType.Bool, ExpressionType.ConstantData
                        ' The right operand is replaced rather than kept. A value that tests true
                        ' becomes a Bool 0, otherwise a Bool 1. Example: "C <> 1" becomes "C = 0".
                        If e.GetRight().Value Then
                            ' The new right operand takes the left operand's Token, since the
                            ' rewritten value has no token of its own.
                            e.SetRight(New ExpressionValue(ExpressionType.Bool, 0, "", e.GetLeft().Token))
                        Else
                            ' Example: in "BIT <> 0" the value does not test true, so the right
                            ' operand becomes Bool 1. After either branch, the right kind is Bool
                            ' even if it was ConstantData before.
                            e.SetRight(New ExpressionValue(ExpressionType.Bool, 1, "", e.GetLeft().Token))
                        End If

                        ' Same generator as the Carry/BIT case of bedingterSprung_eq, which relies
                        ' on the right operand having been inverted above.
                        Return New App.Codegen.BoolBranch.BoolBranchGenerator(segment)
                    Case Else
                        ' Any other right kind is rejected, e.g. Carry against Accu or BIT against
                        ' BIT.
                        Throw New ArgumentException(NameOf(e))
                End Select

            Case Else
                ' A Bool left operand is rejected here too.
                Throw New ArgumentException(NameOf(e))
        End Select
    End Function


    ''' <summary>
    ''' Equal table. Like bedingterSprung_ne it is symmetric: swapped entries reuse the generator of
    ''' the swapped pair in this table. Carry and BIT on the left are accepted.
    ''' </summary>
    Private Function bedingterSprung_eq(ByRef e As Conditions.CompareCondition) As Mcs51.Emitters.IResolver
        ' Uses the same ranking and swap-within-the-table rule as bedingterSprung_ne.
        Select Case e.GetLeft().Typ
            ' Accu ranks highest, so this row never swaps.
            Case ExpressionType.Accu
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu,
                        ExpressionType.Constant,
                        ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                        ExpressionType.DATA
                        ' Both "A = A" and "A = X" keep their order.
                        Return New App.Codegen.CompareDirect.DirectCompareGenerator(segment)

                    Case ExpressionType.ConstantData
                        ' Example: "A = #1" keeps its order. "#1 = A" swaps onto this generator.
                        Return New App.Codegen.CompareImmediate.ImmediateCompareGenerator(segment)


                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        ' Example: "A = R0" keeps its order. This is App.Codegen.RegisterCompare,
                        ' not the Mcs51.Emitters.RegisterCompare type used for a register against
                        ' ConstantData.
                        Return New App.Codegen.RegisterCompare.RegisterCompareGenerator(segment)


                    Case ExpressionType.AtR0, ExpressionType.AtR1
                        ' Example: "A = @R0" keeps its order. "@R1 = A" swaps onto the same
                        ' generator.
                        Return New App.Codegen.Increment.IncrementBranchGenerator(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select


            ' As in the other tables, an aR0 to aR7 right operand is not listed here and throws.
            Case ExpressionType.Constant,
                 ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                 ExpressionType.DATA
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        ' Example: "X = A" becomes "A = X" and shares DirectCompareGenerator with
                        ' the Accu row.
                        e.SwapOperands()
                        Return New App.Codegen.CompareDirect.DirectCompareGenerator(segment)


                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        e.SwapOperands()
                        ' Example: "X = @R0" becomes "@R0 = X".
                        Return New App.Codegen.DirectLoad.DirectLoadBranchGenerator(segment)


                    Case ExpressionType.ConstantData
                        ' Example: "X = #4" keeps its order. "#4 = X" swaps onto it.
                        Return New App.Codegen.DirectCompareLoad.DirectCompareLoadGenerator(segment)

                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        e.SwapOperands()
                        ' Example: "X = R2" becomes "R2 = X".
                        Return New Mcs51.Emitters.DirectCompare.DirectCompareBranchEmitter(segment)


                    ' Same-kind direct pair; left as written.
                    Case ExpressionType.Constant,
                         ExpressionType.DATA
                        Return New Mcs51.Emitters.DirectPair.DirectPairBranchEmitter(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select


            Case ExpressionType.AtR0,
                 ExpressionType.AtR1
                ' Swaps only against Accu and R0 to R7.
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        ' Example: "@R0 = A" becomes "A = @R0".
                        Return New App.Codegen.Increment.IncrementBranchGenerator(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        ' Example: "@R0 = X" keeps its order.
                        Return New App.Codegen.DirectLoad.DirectLoadBranchGenerator(segment)


                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        ' Example: "@R0 = @R1" keeps its order.
                        Return New App.Codegen.DoubleIndexed.DoubleIndexBranchGenerator(segment)


                    Case ExpressionType.ConstantData
                        ' Example: "@R1 = #7" keeps its order.
                        Return New App.Codegen.IndirectCompare.IndirectCompareGenerator(segment)


                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        e.SwapOperands()
                        ' Example: "@R1 = R2" becomes "R2 = @R1".
                        Return New Mcs51.Emitters.OffsetPair.OffsetPairBranchEmitter(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select

            Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                ' Only an Accu right operand is swapped in this row.
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        ' Example: "R6 = A" becomes "A = R6".
                        Return New App.Codegen.RegisterCompare.RegisterCompareGenerator(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        ' Example: "R6 = X" keeps its order.
                        Return New Mcs51.Emitters.DirectCompare.DirectCompareBranchEmitter(segment)


                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        ' Example: "R6 = @R0" keeps its order.
                        Return New Mcs51.Emitters.OffsetPair.OffsetPairBranchEmitter(segment)


                    Case ExpressionType.ConstantData
                        ' Example: "R6 = #0" keeps its order. "#0 = R6" swaps onto this generator.
                        Return New Mcs51.Emitters.RegisterCompare.RegisterCompareBranchEmitter(segment)


                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        ' Example: "R6 = R7" keeps its order.
                        Return New Mcs51.Emitters.IndirectCompare.IndirectCompareBranchEmitter(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select


            Case ExpressionType.ConstantData
                ' Every right kind except ConstantData is swapped to the left.
                Select Case e.GetRight().Typ
                    Case ExpressionType.Accu
                        e.SwapOperands()
                        ' Example: "#1 = A" becomes "A = #1".
                        Return New App.Codegen.CompareImmediate.ImmediateCompareGenerator(segment)


                    Case ExpressionType.Constant,
                         ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7,
                         ExpressionType.DATA
                        e.SwapOperands()
                        ' Example: "#1 = X" becomes "X = #1".
                        Return New App.Codegen.DirectCompareLoad.DirectCompareLoadGenerator(segment)


                    Case ExpressionType.AtR0,
                         ExpressionType.AtR1
                        e.SwapOperands()
                        ' Example: "#1 = @R0" becomes "@R0 = #1".
                        Return New App.Codegen.IndirectCompare.IndirectCompareGenerator(segment)


                    ' Two ConstantData operands give Nothing.
                    Case ExpressionType.ConstantData
                        Return Nothing

                    Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                        e.SwapOperands()
                        ' Example: "#1 = R3" becomes "R3 = #1".
                        Return New Mcs51.Emitters.RegisterCompare.RegisterCompareBranchEmitter(segment)


                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select


            ' Unlike the not-equal case, the right operand is passed through unchanged, since the
            ' bit generator tests for equality as written.
            Case ExpressionType.Carry, ExpressionType.BIT

                ' Reached from CreateComparison only with Equal, so only this branch runs there;
                ' any other operator is rejected.
                Select Case e.GetOperator()
                    Case CompOperator.Equal
                        Select Case e.GetRight().Typ
                            Case ExpressionType.Bool, ExpressionType.ConstantData
                                Return New App.Codegen.BoolBranch.BoolBranchGenerator(segment)
                            Case Else
                                ' Other right kinds are rejected, e.g. Carry against Accu or BIT
                                ' against BIT.
                                Throw New ArgumentException(NameOf(e))
                        End Select

                    Case Else
                        Throw New ArgumentException(NameOf(e))
                End Select



            Case Else
                ' A Bool left operand ends here.
                Throw New ArgumentException(NameOf(e))
        End Select
    End Function

End Class
End Namespace
