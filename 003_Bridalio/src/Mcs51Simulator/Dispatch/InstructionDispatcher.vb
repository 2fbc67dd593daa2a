Imports Bridalio.Progstudio

Namespace Mcs51Dispatch

	''' <summary>
	''' Dispatch table holding one instruction handler for each of the 256 opcodes
	''' </summary>
	''' <remarks></remarks>
	Friend Class InstructionDispatcher

		''' <summary>
		''' This one simulator is shared by the dispatcher and every handler it creates; Step reads
		''' program memory and the program counter through it.
		''' </summary>
		Private _Simulator As Bridalio.Progstudio.MCS51Simulator

		''' <summary>
		''' Indexed directly by opcode. After construction every entry is non-null and the array is
		''' never replaced, so handlers and any cycle overrides set on them last as long as this
		''' dispatcher.
		''' </summary>
		Private _Instructions() As ICommand

		Public Sub New(ByVal e As Bridalio.Progstudio.MCS51Simulator)


			' The upper bound is 255, so the array holds 256 slots, one for each value a Byte
			' opcode can take. It must exist before InitializeInstructions writes into it.
			_Instructions = New ICommand(255) {}


			_Simulator = e


			' InitializeInstructions must run after _Simulator is assigned, because every handler
			' receives _Simulator when it is built. Calling it earlier would hand all 256 handlers
			' Nothing instead of the simulator.
			Me.InitializeInstructions()

		End Sub


		Public Sub [Step]()
			Dim instruction As Byte

			With _Simulator.Memory
				' Only the opcode byte is read here; any operand bytes that follow it are left to
				' the handler.
				instruction = .ProgramSegment(.ProgramSegment.Programcounter)
				' The opcode is a Byte, so it is always a valid index from 0 to 255.
				' InitializeInstructions fills every slot, so no opcode finds an empty entry. Step
				' itself never changes the program counter, so moving past the instruction's bytes
				' or to a jump target has to happen inside Execute, or the next Step runs the same
				' opcode again.
				_Instructions(instruction).Execute()
			End With

		End Sub

		Private Sub InitializeInstructions()
			' Each handler is built with the simulator, its own opcode, its length in bytes and
			' its machine cycles, following the 8051 instruction set. For example, LJMP at 2 is 3
			' bytes and 2 cycles, and DIV AB at 132 is 1 byte and 4 cycles. Passing the opcode
			' lets one class serve several opcodes that differ only in operand bits encoded in the
			' opcode.
			_Instructions(0) = New Mcs51.Opcodes.Nop.Nop2(_Simulator, 0, 1, 1)
			' AJMP appears at 1, 33, 65, 97, 129, 161, 193 and 225, every 32 opcodes, because the
			' top three opcode bits carry bits 10 to 8 of the target address. 33 is binary
			' 00100001, so its target has bit 8 set and bits 10 and 9 clear.
			_Instructions(1) = New App.Mcs51.AbsoluteJump.AbsoluteJumpInstruction(_Simulator, 1, 2, 2)
			_Instructions(2) = New Instructions.Ljmp.LongJump(_Simulator, 2, 3, 2)
			_Instructions(3) = New Mcs51.Instructions.RotateRight.RotateRight2(_Simulator, 3, 1, 1)
			_Instructions(4) = New Instructions.IncrementAccumulator(_Simulator, 4, 1, 1)
			_Instructions(5) = New Instructions.IncrementDirect(_Simulator, 5, 2, 1)
			' The lowest opcode bit picks R0 or R1 as the pointer register, so the indirect forms
			' always come in pairs such as 6 and 7.
			_Instructions(6) = New Instructions.IncrementIndirect(_Simulator, 6, 1, 1)
			_Instructions(7) = New Instructions.IncrementIndirect(_Simulator, 7, 1, 1)
			' Opcodes 8 to 15 differ only in their low three bits, which select R0 to R7. 13 is
			' binary 00001101, so its low bits 101 mean R5. The same block of eight repeats for
			' DEC, ADD, ADDC, ORL, ANL, XRL, the MOV forms, SUBB, CJNE, XCH, DJNZ and MOV from A.
			_Instructions(8) = New Instructions.IncrementRegister(_Simulator, 8, 1, 1)
			_Instructions(9) = New Instructions.IncrementRegister(_Simulator, 9, 1, 1)
			_Instructions(10) = New Instructions.IncrementRegister(_Simulator, 10, 1, 1)
			_Instructions(11) = New Instructions.IncrementRegister(_Simulator, 11, 1, 1)
			_Instructions(12) = New Instructions.IncrementRegister(_Simulator, 12, 1, 1)
			_Instructions(13) = New Instructions.IncrementRegister(_Simulator, 13, 1, 1)
			_Instructions(14) = New Instructions.IncrementRegister(_Simulator, 14, 1, 1)
			_Instructions(15) = New Instructions.IncrementRegister(_Simulator, 15, 1, 1)
			_Instructions(16) = New Instructions.Jbc.JumpIfBitSetAndClear(_Simulator, 16, 3, 2)
			' ACALL at 17, 49, 81, 113, 145, 177, 209 and 241 uses the same scheme as AJMP: 17
			' plus 32 times the three high target address bits.
			_Instructions(17) = New App.Mcs51.AbsoluteCall.AbsoluteCallInstruction(_Simulator, 17, 2, 2)
			_Instructions(18) = New App.Mcs51.LongCall.LongCallInstruction(_Simulator, 18, 3, 2)
			_Instructions(19) = New Mcs51.Instructions.RotateRightThroughCarry.RotateRightThroughCarry2(_Simulator, 19, 1, 1)
			_Instructions(20) = New Instructions.DecrementAccumulator(_Simulator, 20, 1, 1)
			_Instructions(21) = New Instructions.DecrementDirect(_Simulator, 21, 2, 1)
			_Instructions(22) = New Instructions.DecrementIndirect(_Simulator, 22, 1, 1)
			_Instructions(23) = New Instructions.DecrementIndirect(_Simulator, 23, 1, 1)

			_Instructions(24) = New Instructions.DecrementRegister(_Simulator, 24, 1, 1)
			_Instructions(25) = New Instructions.DecrementRegister(_Simulator, 25, 1, 1)
			_Instructions(26) = New Instructions.DecrementRegister(_Simulator, 26, 1, 1)
			_Instructions(27) = New Instructions.DecrementRegister(_Simulator, 27, 1, 1)
			_Instructions(28) = New Instructions.DecrementRegister(_Simulator, 28, 1, 1)
			_Instructions(29) = New Instructions.DecrementRegister(_Simulator, 29, 1, 1)
			_Instructions(30) = New Instructions.DecrementRegister(_Simulator, 30, 1, 1)
			_Instructions(31) = New Instructions.DecrementRegister(_Simulator, 31, 1, 1)
			_Instructions(32) = New Instructions.JumpIfBitSet(_Simulator, 32, 3, 2)
			_Instructions(33) = New App.Mcs51.AbsoluteJump.AbsoluteJumpInstruction(_Simulator, 33, 2, 2)
			_Instructions(34) = New Mcs51.Opcodes.Ret.Ret2(_Simulator, 34, 1, 2)
			_Instructions(35) = New Mcs51.Instructions.RotateLeft.RotateLeft2(_Simulator, 35, 1, 1)
			_Instructions(36) = New App.Mcs51.AddImmediate.AddImmediateInstruction(_Simulator, 36, 2, 1)
			_Instructions(37) = New App.Mcs51.AddDirect.AddDirectInstruction(_Simulator, 37, 2, 1)
			_Instructions(38) = New App.Mcs51.AddIndirect.AddIndirectInstruction(_Simulator, 38, 1, 1)
			_Instructions(39) = New App.Mcs51.AddIndirect.AddIndirectInstruction(_Simulator, 39, 1, 1)
			_Instructions(40) = New App.Mcs51.AddRegister.AddRegisterInstruction(_Simulator, 40, 1, 1)
			_Instructions(41) = New App.Mcs51.AddRegister.AddRegisterInstruction(_Simulator, 41, 1, 1)
			_Instructions(42) = New App.Mcs51.AddRegister.AddRegisterInstruction(_Simulator, 42, 1, 1)
			_Instructions(43) = New App.Mcs51.AddRegister.AddRegisterInstruction(_Simulator, 43, 1, 1)
			_Instructions(44) = New App.Mcs51.AddRegister.AddRegisterInstruction(_Simulator, 44, 1, 1)
			_Instructions(45) = New App.Mcs51.AddRegister.AddRegisterInstruction(_Simulator, 45, 1, 1)
			_Instructions(46) = New App.Mcs51.AddRegister.AddRegisterInstruction(_Simulator, 46, 1, 1)
			_Instructions(47) = New App.Mcs51.AddRegister.AddRegisterInstruction(_Simulator, 47, 1, 1)
			_Instructions(48) = New Instructions.Jnb.JumpIfBitClear(_Simulator, 48, 3, 2)
			_Instructions(49) = New App.Mcs51.AbsoluteCall.AbsoluteCallInstruction(_Simulator, 49, 2, 2)
			_Instructions(50) = New Mcs51.Instructions.ReturnFromInterrupt.ReturnFromInterrupt2(_Simulator, 50, 1, 2)
			_Instructions(51) = New Mcs51.Instructions.RotateLeftThroughCarry.RotateLeftThroughCarry2(_Simulator, 51, 1, 1)
			_Instructions(52) = New App.Mcs51.AddWithCarryImmediate.AddWithCarryImmediateInstruction(_Simulator, 52, 2, 1)
			_Instructions(53) = New App.Mcs51.AddWithCarryDirect.AddWithCarryDirectInstruction(_Simulator, 53, 2, 1)
			_Instructions(54) = New App.Mcs51.AddWithCarryIndirect.AddWithCarryIndirectInstruction(_Simulator, 54, 1, 1)
			_Instructions(55) = New App.Mcs51.AddWithCarryIndirect.AddWithCarryIndirectInstruction(_Simulator, 55, 1, 1)
			_Instructions(56) = New App.Mcs51.AddWithCarryRegister.AddWithCarryRegisterInstruction(_Simulator, 56, 1, 1)
			_Instructions(57) = New App.Mcs51.AddWithCarryRegister.AddWithCarryRegisterInstruction(_Simulator, 57, 1, 1)
			_Instructions(58) = New App.Mcs51.AddWithCarryRegister.AddWithCarryRegisterInstruction(_Simulator, 58, 1, 1)
			_Instructions(59) = New App.Mcs51.AddWithCarryRegister.AddWithCarryRegisterInstruction(_Simulator, 59, 1, 1)
			_Instructions(60) = New App.Mcs51.AddWithCarryRegister.AddWithCarryRegisterInstruction(_Simulator, 60, 1, 1)
			_Instructions(61) = New App.Mcs51.AddWithCarryRegister.AddWithCarryRegisterInstruction(_Simulator, 61, 1, 1)
			_Instructions(62) = New App.Mcs51.AddWithCarryRegister.AddWithCarryRegisterInstruction(_Simulator, 62, 1, 1)
			_Instructions(63) = New App.Mcs51.AddWithCarryRegister.AddWithCarryRegisterInstruction(_Simulator, 63, 1, 1)
			' Conditional jumps on carry or accumulator, such as JC here, take 2 bytes: the opcode
			' and a signed 8-bit offset. JBC, JB and JNB at 16, 32 and 48 need a third byte for
			' the bit address.
			_Instructions(64) = New Instructions.Jc.JumpIfCarrySet(_Simulator, 64, 2, 2)
			_Instructions(65) = New App.Mcs51.AbsoluteJump.AbsoluteJumpInstruction(_Simulator, 65, 2, 2)
			_Instructions(66) = New Mcs51.Opcodes.OrlDirectFromA.OrlDirectFromA2(_Simulator, 66, 2, 1)
			_Instructions(67) = New Mcs51.Opcodes.OrlDirectImmediate.OrlDirectImmediate2(_Simulator, 67, 3, 2)

			_Instructions(68) = New Mcs51.Opcodes.OrlAImmediate.OrlAImmediate2(_Simulator, 68, 2, 1)
			_Instructions(69) = New Mcs51.Opcodes.OrlADirect.OrlADirect2(_Simulator, 69, 2, 1)

			_Instructions(70) = New Mcs51.Opcodes.OrlAIndirect.OrlAIndirect2(_Simulator, 70, 1, 1)
			_Instructions(71) = New Mcs51.Opcodes.OrlAIndirect.OrlAIndirect2(_Simulator, 71, 1, 1)
			_Instructions(72) = New Mcs51.Opcodes.OrlARegister.OrlARegister2(_Simulator, 72, 1, 1)
			_Instructions(73) = New Mcs51.Opcodes.OrlARegister.OrlARegister2(_Simulator, 73, 1, 1)
			_Instructions(74) = New Mcs51.Opcodes.OrlARegister.OrlARegister2(_Simulator, 74, 1, 1)
			_Instructions(75) = New Mcs51.Opcodes.OrlARegister.OrlARegister2(_Simulator, 75, 1, 1)
			_Instructions(76) = New Mcs51.Opcodes.OrlARegister.OrlARegister2(_Simulator, 76, 1, 1)
			_Instructions(77) = New Mcs51.Opcodes.OrlARegister.OrlARegister2(_Simulator, 77, 1, 1)
			_Instructions(78) = New Mcs51.Opcodes.OrlARegister.OrlARegister2(_Simulator, 78, 1, 1)
			_Instructions(79) = New Mcs51.Opcodes.OrlARegister.OrlARegister2(_Simulator, 79, 1, 1)

			_Instructions(80) = New Instructions.Jnc.JumpIfCarryClear(_Simulator, 80, 2, 2)
			_Instructions(81) = New App.Mcs51.AbsoluteCall.AbsoluteCallInstruction(_Simulator, 81, 2, 2)
			_Instructions(82) = New App.Mcs51.AndDirectAccumulator.AndDirectAccumulatorInstruction(_Simulator, 82, 2, 1)
			_Instructions(83) = New App.Mcs51.AndDirectImmediate.AndDirectImmediateInstruction(_Simulator, 83, 3, 2)
			_Instructions(84) = New App.Mcs51.AndImmediate.AndImmediateInstruction(_Simulator, 84, 2, 1)
			_Instructions(85) = New App.Mcs51.AndDirect.AndDirectInstruction(_Simulator, 85, 2, 1)

			_Instructions(86) = New App.Mcs51.AndIndirect.AndIndirectInstruction(_Simulator, 86, 1, 1)
			_Instructions(87) = New App.Mcs51.AndIndirect.AndIndirectInstruction(_Simulator, 87, 1, 1)

			_Instructions(88) = New App.Mcs51.AndRegister.AndRegisterInstruction(_Simulator, 88, 1, 1)
			_Instructions(89) = New App.Mcs51.AndRegister.AndRegisterInstruction(_Simulator, 89, 1, 1)
			_Instructions(90) = New App.Mcs51.AndRegister.AndRegisterInstruction(_Simulator, 90, 1, 1)
			_Instructions(91) = New App.Mcs51.AndRegister.AndRegisterInstruction(_Simulator, 91, 1, 1)
			_Instructions(92) = New App.Mcs51.AndRegister.AndRegisterInstruction(_Simulator, 92, 1, 1)
			_Instructions(93) = New App.Mcs51.AndRegister.AndRegisterInstruction(_Simulator, 93, 1, 1)
			_Instructions(94) = New App.Mcs51.AndRegister.AndRegisterInstruction(_Simulator, 94, 1, 1)
			_Instructions(95) = New App.Mcs51.AndRegister.AndRegisterInstruction(_Simulator, 95, 1, 1)

			_Instructions(96) = New Instructions.Jz.JumpIfAccZero(_Simulator, 96, 2, 2)
			_Instructions(97) = New App.Mcs51.AbsoluteJump.AbsoluteJumpInstruction(_Simulator, 97, 2, 2)
			_Instructions(98) = New Mcs51.Instructions.ExclusiveOrAccumulatorToDirect.ExclusiveOrAccumulatorToDirect2(_Simulator, 98, 2, 1)
			_Instructions(99) = New Mcs51.Instructions.ExclusiveOrImmediateToDirect.ExclusiveOrImmediateToDirect2(_Simulator, 99, 3, 2)

			_Instructions(100) = New Mcs51.Instructions.ExclusiveOrImmediateWithAccumulator.ExclusiveOrImmediateWithAccumulator2(_Simulator, 100, 2, 1)
			_Instructions(101) = New Mcs51.Instructions.ExclusiveOrDirectWithAccumulator.ExclusiveOrDirectWithAccumulator2(_Simulator, 101, 2, 1)

			_Instructions(102) = New Mcs51.Instructions.ExclusiveOrIndirectWithAccumulator.ExclusiveOrIndirectWithAccumulator2(_Simulator, 102, 1, 1)
			_Instructions(103) = New Mcs51.Instructions.ExclusiveOrIndirectWithAccumulator.ExclusiveOrIndirectWithAccumulator2(_Simulator, 103, 1, 1)
			_Instructions(104) = New Mcs51.Instructions.ExclusiveOrRegisterWithAccumulator.ExclusiveOrRegisterWithAccumulator2(_Simulator, 104, 1, 1)
			_Instructions(105) = New Mcs51.Instructions.ExclusiveOrRegisterWithAccumulator.ExclusiveOrRegisterWithAccumulator2(_Simulator, 105, 1, 1)
			_Instructions(106) = New Mcs51.Instructions.ExclusiveOrRegisterWithAccumulator.ExclusiveOrRegisterWithAccumulator2(_Simulator, 106, 1, 1)
			_Instructions(107) = New Mcs51.Instructions.ExclusiveOrRegisterWithAccumulator.ExclusiveOrRegisterWithAccumulator2(_Simulator, 107, 1, 1)
			_Instructions(108) = New Mcs51.Instructions.ExclusiveOrRegisterWithAccumulator.ExclusiveOrRegisterWithAccumulator2(_Simulator, 108, 1, 1)
			_Instructions(109) = New Mcs51.Instructions.ExclusiveOrRegisterWithAccumulator.ExclusiveOrRegisterWithAccumulator2(_Simulator, 109, 1, 1)
			_Instructions(110) = New Mcs51.Instructions.ExclusiveOrRegisterWithAccumulator.ExclusiveOrRegisterWithAccumulator2(_Simulator, 110, 1, 1)
			_Instructions(111) = New Mcs51.Instructions.ExclusiveOrRegisterWithAccumulator.ExclusiveOrRegisterWithAccumulator2(_Simulator, 111, 1, 1)

			_Instructions(112) = New Instructions.Jnz.JumpIfAccNotZero(_Simulator, 112, 2, 2)
			_Instructions(113) = New App.Mcs51.AbsoluteCall.AbsoluteCallInstruction(_Simulator, 113, 2, 2)
			_Instructions(114) = New Mcs51.Opcodes.OrlCBit.OrlCBit2(_Simulator, 114, 2, 2)
			_Instructions(115) = New Instructions.JmpAtADptr.JumpIndirectAccDptr(_Simulator, 115, 1, 2)
			_Instructions(116) = New Instructions.MovAImm.LoadAccImmediate(_Simulator, 116, 2, 1)
			_Instructions(117) = New Instructions.MovDirImm.StoreDirectImmediate(_Simulator, 117, 3, 2)
			_Instructions(118) = New Instructions.MovIndirImm.StoreIndirectImmediate(_Simulator, 118, 2, 1)
			_Instructions(119) = New Instructions.MovIndirImm.StoreIndirectImmediate(_Simulator, 119, 2, 1)
			_Instructions(120) = New Instructions.MovRegImm.LoadRegisterImmediate(_Simulator, 120, 2, 1)
			_Instructions(121) = New Instructions.MovRegImm.LoadRegisterImmediate(_Simulator, 121, 2, 1)
			_Instructions(122) = New Instructions.MovRegImm.LoadRegisterImmediate(_Simulator, 122, 2, 1)
			_Instructions(123) = New Instructions.MovRegImm.LoadRegisterImmediate(_Simulator, 123, 2, 1)
			_Instructions(124) = New Instructions.MovRegImm.LoadRegisterImmediate(_Simulator, 124, 2, 1)
			_Instructions(125) = New Instructions.MovRegImm.LoadRegisterImmediate(_Simulator, 125, 2, 1)
			_Instructions(126) = New Instructions.MovRegImm.LoadRegisterImmediate(_Simulator, 126, 2, 1)
			_Instructions(127) = New Instructions.MovRegImm.LoadRegisterImmediate(_Simulator, 127, 2, 1)

			_Instructions(128) = New Mcs51.Instructions.RelativeJump.RelativeJump2(_Simulator, 128, 2, 2)
			_Instructions(129) = New App.Mcs51.AbsoluteJump.AbsoluteJumpInstruction(_Simulator, 129, 2, 2)
			_Instructions(130) = New App.Mcs51.AndCarryBit.AndCarryBitInstruction(_Simulator, 130, 2, 2)
			_Instructions(131) = New Mcs51.Opcodes.MovcAFromAPlusPc.MovcAFromAPlusPc2(_Simulator, 131, 1, 2)
			' DIV AB here and MUL AB at 164 are the only 4-cycle entries in the table; every other
			' opcode is given 1 or 2 cycles.
			_Instructions(132) = New Instructions.DivideAccumulatorByB(_Simulator, 132, 1, 4)
			_Instructions(133) = New Instructions.MovDirDir.CopyDirectToDirect(_Simulator, 133, 3, 2)
			_Instructions(134) = New Instructions.MovDirIndir.LoadDirectFromIndirect(_Simulator, 134, 2, 2)
			_Instructions(135) = New Instructions.MovDirIndir.LoadDirectFromIndirect(_Simulator, 135, 2, 2)
			_Instructions(136) = New Instructions.MovDirReg.StoreDirectFromRegister(_Simulator, 136, 2, 2)
			_Instructions(137) = New Instructions.MovDirReg.StoreDirectFromRegister(_Simulator, 137, 2, 2)
			_Instructions(138) = New Instructions.MovDirReg.StoreDirectFromRegister(_Simulator, 138, 2, 2)
			_Instructions(139) = New Instructions.MovDirReg.StoreDirectFromRegister(_Simulator, 139, 2, 2)
			_Instructions(140) = New Instructions.MovDirReg.StoreDirectFromRegister(_Simulator, 140, 2, 2)
			_Instructions(141) = New Instructions.MovDirReg.StoreDirectFromRegister(_Simulator, 141, 2, 2)
			_Instructions(142) = New Instructions.MovDirReg.StoreDirectFromRegister(_Simulator, 142, 2, 2)
			_Instructions(143) = New Instructions.MovDirReg.StoreDirectFromRegister(_Simulator, 143, 2, 2)

			_Instructions(144) = New Mcs51.Opcodes.MovDptrImmediate.MovDptrImmediate2(_Simulator, 144, 3, 2)
			_Instructions(145) = New App.Mcs51.AbsoluteCall.AbsoluteCallInstruction(_Simulator, 145, 2, 2)
			_Instructions(146) = New Instructions.MovBitFromCarry.StoreBitFromCarry(_Simulator, 146, 2, 2)

			_Instructions(147) = New Mcs51.Opcodes.MovcAFromAPlusDptr.MovcAFromAPlusDptr2(_Simulator, 147, 1, 2)
			_Instructions(148) = New Mcs51.Instructions.SubtractImmediateWithBorrow.SubtractImmediateWithBorrow2(_Simulator, 148, 2, 1)
			_Instructions(149) = New Mcs51.Instructions.SubtractDirectWithBorrow.SubtractDirectWithBorrow(_Simulator, 149, 2, 1)
			_Instructions(150) = New Mcs51.Instructions.SubtractIndirectWithBorrow.SubtractIndirectWithBorrow2(_Simulator, 150, 1, 1)
			_Instructions(151) = New Mcs51.Instructions.SubtractIndirectWithBorrow.SubtractIndirectWithBorrow2(_Simulator, 151, 1, 1)
			_Instructions(152) = New Mcs51.Instructions.SubtractRegisterWithBorrow.SubtractRegisterWithBorrow2(_Simulator, 152, 1, 1)
			_Instructions(153) = New Mcs51.Instructions.SubtractRegisterWithBorrow.SubtractRegisterWithBorrow2(_Simulator, 153, 1, 1)
			_Instructions(154) = New Mcs51.Instructions.SubtractRegisterWithBorrow.SubtractRegisterWithBorrow2(_Simulator, 154, 1, 1)
			_Instructions(155) = New Mcs51.Instructions.SubtractRegisterWithBorrow.SubtractRegisterWithBorrow2(_Simulator, 155, 1, 1)
			_Instructions(156) = New Mcs51.Instructions.SubtractRegisterWithBorrow.SubtractRegisterWithBorrow2(_Simulator, 156, 1, 1)
			_Instructions(157) = New Mcs51.Instructions.SubtractRegisterWithBorrow.SubtractRegisterWithBorrow2(_Simulator, 157, 1, 1)
			_Instructions(158) = New Mcs51.Instructions.SubtractRegisterWithBorrow.SubtractRegisterWithBorrow2(_Simulator, 158, 1, 1)
			_Instructions(159) = New Mcs51.Instructions.SubtractRegisterWithBorrow.SubtractRegisterWithBorrow2(_Simulator, 159, 1, 1)

			_Instructions(160) = New Mcs51.Opcodes.OrlCNotBit.OrlCNotBit2(_Simulator, 160, 2, 2)
			_Instructions(161) = New App.Mcs51.AbsoluteJump.AbsoluteJumpInstruction(_Simulator, 161, 2, 2)
			_Instructions(162) = New Instructions.MovCarryFromBit.LoadCarryFromBit(_Simulator, 162, 2, 1)
			_Instructions(163) = New Instructions.IncrementDataPointer(_Simulator, 163, 1, 2)
			_Instructions(164) = New Mcs51.Opcodes.MulAb.MulAb2(_Simulator, 164, 1, 4)
			_Instructions(165) = New Instructions.MovBitBit.CopyBit(_Simulator, 165, 3, 2)
			_Instructions(166) = New Instructions.MovIndirDir.StoreIndirectFromDirect(_Simulator, 166, 2, 2)
			_Instructions(167) = New Instructions.MovIndirDir.StoreIndirectFromDirect(_Simulator, 167, 2, 2)
			_Instructions(168) = New Instructions.MovRegDir.LoadRegisterFromDirect(_Simulator, 168, 2, 2)
			_Instructions(169) = New Instructions.MovRegDir.LoadRegisterFromDirect(_Simulator, 169, 2, 2)
			_Instructions(170) = New Instructions.MovRegDir.LoadRegisterFromDirect(_Simulator, 170, 2, 2)
			_Instructions(171) = New Instructions.MovRegDir.LoadRegisterFromDirect(_Simulator, 171, 2, 2)
			_Instructions(172) = New Instructions.MovRegDir.LoadRegisterFromDirect(_Simulator, 172, 2, 2)
			_Instructions(173) = New Instructions.MovRegDir.LoadRegisterFromDirect(_Simulator, 173, 2, 2)
			_Instructions(174) = New Instructions.MovRegDir.LoadRegisterFromDirect(_Simulator, 174, 2, 2)
			_Instructions(175) = New Instructions.MovRegDir.LoadRegisterFromDirect(_Simulator, 175, 2, 2)

			_Instructions(176) = New App.Mcs51.AndCarryNotBit.AndCarryNotBitInstruction(_Simulator, 176, 2, 2)
			_Instructions(177) = New App.Mcs51.AbsoluteCall.AbsoluteCallInstruction(_Simulator, 177, 2, 2)
			_Instructions(178) = New Instructions.ComplementBit(_Simulator, 178, 2, 1)
			_Instructions(179) = New Instructions.ComplementCarry(_Simulator, 179, 1, 1)
			_Instructions(180) = New Instructions.CjneAccumulatorDirect(_Simulator, 180, 3, 2)
			_Instructions(181) = New Instructions.CjneAccumulatorIndirectRam(_Simulator, 181, 3, 2)
			_Instructions(182) = New Instructions.CjneIndirectRegisterImmediate(_Simulator, 182, 3, 2)
			_Instructions(183) = New Instructions.CjneIndirectRegisterImmediate(_Simulator, 183, 3, 2)
			_Instructions(184) = New Instructions.CjneRegisterImmediate(_Simulator, 184, 3, 2)
			_Instructions(185) = New Instructions.CjneRegisterImmediate(_Simulator, 185, 3, 2)
			_Instructions(186) = New Instructions.CjneRegisterImmediate(_Simulator, 186, 3, 2)
			_Instructions(187) = New Instructions.CjneRegisterImmediate(_Simulator, 187, 3, 2)
			_Instructions(188) = New Instructions.CjneRegisterImmediate(_Simulator, 188, 3, 2)
			_Instructions(189) = New Instructions.CjneRegisterImmediate(_Simulator, 189, 3, 2)
			_Instructions(190) = New Instructions.CjneRegisterImmediate(_Simulator, 190, 3, 2)
			_Instructions(191) = New Instructions.CjneRegisterImmediate(_Simulator, 191, 3, 2)

			_Instructions(192) = New Mcs51.Opcodes.PushDirect.PushDirect2(_Simulator, 192, 2, 2)
			_Instructions(193) = New App.Mcs51.AbsoluteJump.AbsoluteJumpInstruction(_Simulator, 193, 2, 2)
			_Instructions(194) = New Instructions.ClearBit(_Simulator, 194, 2, 1)
			_Instructions(195) = New Instructions.ClearCarry(_Simulator, 195, 1, 1)
			_Instructions(196) = New Mcs51.Instructions.SwapNibbles.SwapNibbles2(_Simulator, 196, 1, 1)
			_Instructions(197) = New Mcs51.Instructions.ExchangeAccumulatorWithDirect.ExchangeAccumulatorWithDirect2(_Simulator, 197, 2, 1)
			_Instructions(198) = New Mcs51.Instructions.ExchangeAccumulatorWithIndirect.ExchangeAccumulatorWithIndirect2(_Simulator, 198, 1, 1)
			_Instructions(199) = New Mcs51.Instructions.ExchangeAccumulatorWithIndirect.ExchangeAccumulatorWithIndirect2(_Simulator, 199, 1, 1)
			_Instructions(200) = New Mcs51.Instructions.ExchangeAccumulatorWithRegister.ExchangeAccumulatorWithRegister2(_Simulator, 200, 1, 1)
			_Instructions(201) = New Mcs51.Instructions.ExchangeAccumulatorWithRegister.ExchangeAccumulatorWithRegister2(_Simulator, 201, 1, 1)
			_Instructions(202) = New Mcs51.Instructions.ExchangeAccumulatorWithRegister.ExchangeAccumulatorWithRegister2(_Simulator, 202, 1, 1)
			_Instructions(203) = New Mcs51.Instructions.ExchangeAccumulatorWithRegister.ExchangeAccumulatorWithRegister2(_Simulator, 203, 1, 1)
			_Instructions(204) = New Mcs51.Instructions.ExchangeAccumulatorWithRegister.ExchangeAccumulatorWithRegister2(_Simulator, 204, 1, 1)
			_Instructions(205) = New Mcs51.Instructions.ExchangeAccumulatorWithRegister.ExchangeAccumulatorWithRegister2(_Simulator, 205, 1, 1)
			_Instructions(206) = New Mcs51.Instructions.ExchangeAccumulatorWithRegister.ExchangeAccumulatorWithRegister2(_Simulator, 206, 1, 1)
			_Instructions(207) = New Mcs51.Instructions.ExchangeAccumulatorWithRegister.ExchangeAccumulatorWithRegister2(_Simulator, 207, 1, 1)

			_Instructions(208) = New Mcs51.Opcodes.PopDirect.PopDirect2(_Simulator, 208, 2, 2)
			_Instructions(209) = New App.Mcs51.AbsoluteCall.AbsoluteCallInstruction(_Simulator, 209, 2, 2)
			_Instructions(210) = New Mcs51.Instructions.SetBit.SetBit2(_Simulator, 210, 2, 1)
			_Instructions(211) = New Mcs51.Instructions.SetCarry.SetCarry2(_Simulator, 211, 1, 1)
			_Instructions(212) = New Instructions.DecimalAdjustAccumulator(_Simulator, 212, 1, 1)
			_Instructions(213) = New Instructions.DecrementDirectJumpIfNotZero(_Simulator, 213, 3, 2)

			_Instructions(214) = New Mcs51.Instructions.ExchangeDigitWithIndirect.ExchangeDigitWithIndirect2(_Simulator, 214, 1, 1)
			_Instructions(215) = New Mcs51.Instructions.ExchangeDigitWithIndirect.ExchangeDigitWithIndirect2(_Simulator, 215, 1, 1)
			_Instructions(216) = New Instructions.DecrementRegisterJumpIfNotZero(_Simulator, 216, 2, 2)
			_Instructions(217) = New Instructions.DecrementRegisterJumpIfNotZero(_Simulator, 217, 2, 2)
			_Instructions(218) = New Instructions.DecrementRegisterJumpIfNotZero(_Simulator, 218, 2, 2)
			_Instructions(219) = New Instructions.DecrementRegisterJumpIfNotZero(_Simulator, 219, 2, 2)
			_Instructions(220) = New Instructions.DecrementRegisterJumpIfNotZero(_Simulator, 220, 2, 2)
			_Instructions(221) = New Instructions.DecrementRegisterJumpIfNotZero(_Simulator, 221, 2, 2)
			_Instructions(222) = New Instructions.DecrementRegisterJumpIfNotZero(_Simulator, 222, 2, 2)
			_Instructions(223) = New Instructions.DecrementRegisterJumpIfNotZero(_Simulator, 223, 2, 2)

			_Instructions(224) = New Mcs51.Opcodes.MovxAFromDptr.MovxAFromDptr2(_Simulator, 224, 1, 2)
			_Instructions(225) = New App.Mcs51.AbsoluteJump.AbsoluteJumpInstruction(_Simulator, 225, 2, 2)
			_Instructions(226) = New Mcs51.Opcodes.MovxAFromRi.MovxAFromRi2(_Simulator, 226, 1, 2)
			_Instructions(227) = New Mcs51.Opcodes.MovxAFromRi.MovxAFromRi2(_Simulator, 227, 1, 2)
			_Instructions(228) = New Instructions.ClearAccumulator(_Simulator, 228, 1, 1)
			_Instructions(229) = New Instructions.MovAccDir.LoadAccFromDirect(_Simulator, 229, 2, 1)
			_Instructions(230) = New Instructions.MovAccIndir.LoadAccFromIndirect(_Simulator, 230, 1, 1)
			_Instructions(231) = New Instructions.MovAccIndir.LoadAccFromIndirect(_Simulator, 231, 1, 1)
			_Instructions(232) = New Instructions.MovAccReg.LoadAccFromRegister(_Simulator, 232, 1, 1)
			_Instructions(233) = New Instructions.MovAccReg.LoadAccFromRegister(_Simulator, 233, 1, 1)
			_Instructions(234) = New Instructions.MovAccReg.LoadAccFromRegister(_Simulator, 234, 1, 1)
			_Instructions(235) = New Instructions.MovAccReg.LoadAccFromRegister(_Simulator, 235, 1, 1)
			_Instructions(236) = New Instructions.MovAccReg.LoadAccFromRegister(_Simulator, 236, 1, 1)
			_Instructions(237) = New Instructions.MovAccReg.LoadAccFromRegister(_Simulator, 237, 1, 1)
			_Instructions(238) = New Instructions.MovAccReg.LoadAccFromRegister(_Simulator, 238, 1, 1)
			_Instructions(239) = New Instructions.MovAccReg.LoadAccFromRegister(_Simulator, 239, 1, 1)

			_Instructions(240) = New Mcs51.Opcodes.MovxDptrFromA.MovxDptrFromA2(_Simulator, 240, 1, 2)
			_Instructions(241) = New App.Mcs51.AbsoluteCall.AbsoluteCallInstruction(_Simulator, 241, 2, 2)
			_Instructions(242) = New Mcs51.Opcodes.MovxRiFromA.MovxRiFromA2(_Simulator, 242, 1, 2)
			_Instructions(243) = New Mcs51.Opcodes.MovxRiFromA.MovxRiFromA2(_Simulator, 243, 1, 2)
			_Instructions(244) = New Instructions.ComplementAccumulator(_Simulator, 244, 1, 1)
			_Instructions(245) = New Mcs51.Opcodes.MovDirectFromA.MovDirectFromA2(_Simulator, 245, 2, 1)
			_Instructions(246) = New Mcs51.Opcodes.MovIndirectFromA.MovIndirectFromA2(_Simulator, 246, 1, 1)
			_Instructions(247) = New Mcs51.Opcodes.MovIndirectFromA.MovIndirectFromA2(_Simulator, 247, 1, 1)
			_Instructions(248) = New Mcs51.Opcodes.MovRegisterFromA.MovRegisterFromA2(_Simulator, 248, 1, 1)
			_Instructions(249) = New Mcs51.Opcodes.MovRegisterFromA.MovRegisterFromA2(_Simulator, 249, 1, 1)
			_Instructions(250) = New Mcs51.Opcodes.MovRegisterFromA.MovRegisterFromA2(_Simulator, 250, 1, 1)
			_Instructions(251) = New Mcs51.Opcodes.MovRegisterFromA.MovRegisterFromA2(_Simulator, 251, 1, 1)
			_Instructions(252) = New Mcs51.Opcodes.MovRegisterFromA.MovRegisterFromA2(_Simulator, 252, 1, 1)
			_Instructions(253) = New Mcs51.Opcodes.MovRegisterFromA.MovRegisterFromA2(_Simulator, 253, 1, 1)
			_Instructions(254) = New Mcs51.Opcodes.MovRegisterFromA.MovRegisterFromA2(_Simulator, 254, 1, 1)
			_Instructions(255) = New Mcs51.Opcodes.MovRegisterFromA.MovRegisterFromA2(_Simulator, 255, 1, 1)
		End Sub


		''' <summary>
		''' Sets cycles for instructions given by a dictionary structured (opcode, cycles)
		''' </summary>
		''' <param name="dict">Dictionary with opcode as key and cycles as value</param>
		Public Sub SetCycleCounts(ByVal dict As Dictionary(Of Integer, Integer))

			' The check runs before any slot is touched, so a null argument leaves all cycle
			' counts as they were.
			If dict Is Nothing Then
				Throw New ArgumentNullException("dict must not be null!")
			End If

			' Each opcode has its own handler instance, so an override for one register variant
			' such as 8 leaves 9 to 15 unchanged. Keys must lie in 0 to 255, and any other key
			' throws IndexOutOfRangeException. Entries applied before that key keep their new
			' values, and since Dictionary enumeration order is not guaranteed, which entries
			' those are is not fixed.
			For Each element As KeyValuePair(Of Integer, Integer) In dict
				' Values are stored as given, with no check for zero or negative counts. An empty
				' dictionary changes nothing, and because Dictionary keys are unique each opcode
				' is set at most once per call.
				Me._Instructions(element.Key).Cycles = element.Value
			Next
		End Sub

	End Class
End Namespace
