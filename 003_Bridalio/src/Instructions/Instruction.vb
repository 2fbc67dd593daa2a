Option Explicit On
Option Strict On

Imports Bridalio.Progstudio

Namespace Instructions

' CJNE A, #data, rel
Friend Class CjneAccumulatorDirect : Inherits App.Mcs51.CompareJumps.CompareJumpInstruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, value1, value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim ACCU, disp, lowbyte As Byte

		lowbyte = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
		disp = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 2)
		' 224 is the accumulator location that CLR A, INC A and DEC A also write.
		ACCU = _simulator.Memory.SFRSegment(IDATARegister.eAcc)

		' A is passed first and the immediate byte second; the program counter is not moved in
		' this method.
		CompareAndBranch(ACCU, lowbyte, disp)
	End Sub


End Class

End Namespace

Namespace Instructions

' CJNE A, direct, rel
Friend Class CjneAccumulatorIndirectRam : Inherits App.Mcs51.CompareJumps.CompareJumpInstruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, value1, value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim disp, hibyte, lowbyte As Byte

		' The operand byte is a direct address read through the combined memory indexer, not an
		' immediate value.
		lowbyte = _simulator.Memory(_simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1))
		disp = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 2)
		hibyte = _simulator.Memory.SFRSegment(IDATARegister.eAcc)

		CompareAndBranch(hibyte, lowbyte, disp)
	End Sub


End Class

End Namespace

Namespace Instructions

' CJNE @Ri, #data, rel
Friend Class CjneIndirectRegisterImmediate : Inherits App.Mcs51.CompareJumps.CompareJumpInstruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, value1, value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim Ri, disp, hibyte, lowbyte As Byte
		Dim R As Integer

		' Opcodes 182 and 183 select R0 and R1, whose content is then used as the internal RAM
		' address of the compared byte.
		R = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - 182
		Ri = _simulator.Memory.Rn(R)
		hibyte = _simulator.Memory.IDATASegment(Ri)
		lowbyte = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
		disp = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 2)

		CompareAndBranch(hibyte, lowbyte, disp)
	End Sub


End Class

End Namespace

Namespace Instructions

' CJNE Rn, #data, rel
Friend Class CjneRegisterImmediate : Inherits App.Mcs51.CompareJumps.CompareJumpInstruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, value1, value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim Rm, disp, hibyte, lowbyte As Byte
		Dim R As Integer

		' Opcodes 184 to 191 select R0 to R7; for example, 186 selects R2.
		R = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - 184
		Rm = _simulator.Memory.Rn(R)
		hibyte = Rm
		lowbyte = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
		disp = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 2)

		CompareAndBranch(hibyte, lowbyte, disp)
	End Sub


End Class

End Namespace

Namespace Instructions

' CLR bit
Friend Class ClearBit : Inherits Mcs51Instruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		' CByte throws OverflowException when value1 is outside 0 to 255; the compare-and-jump and
		' decrement-and-jump classes pass it on as an Integer.
		MyBase.New(sim, CByte(value1), value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim bitaddr As Integer

		' The bit address is the second instruction byte, which is why the program counter
		' advances by 2.
		bitaddr = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)

		_simulator.Memory.BitSegment(bitaddr) = False

		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 2
	End Sub


End Class

End Namespace

Namespace Instructions

' CLR C
Friend Class ClearCarry : Inherits Mcs51Instruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, CByte(value1), value2, value3)

	End Sub

	Public Overrides Sub Perform()

		' Bit 215 is the carry flag that DIV AB clears and DA A sets.
		_simulator.Memory.BitSegment(IDATABits.ePSW.eCy) = False

		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 1
	End Sub


End Class

End Namespace

Namespace Instructions

' CLR A
Friend Class ClearAccumulator : Inherits Mcs51Instruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, CByte(value1), value2, value3)

	End Sub

	Public Overrides Sub Perform()

		_simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte(0)

		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 1
	End Sub


End Class

End Namespace

Namespace Instructions

' CPL bit
Friend Class ComplementBit : Inherits Mcs51Instruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, CByte(value1), value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim bitaddr As Integer

		bitaddr = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)

		_simulator.Memory.BitSegment(bitaddr) = Not (_simulator.Memory.BitSegment(bitaddr))

		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 2
	End Sub


End Class

End Namespace

Namespace Instructions

' CPL C
Friend Class ComplementCarry : Inherits Mcs51Instruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, CByte(value1), value2, value3)

	End Sub

	Public Overrides Sub Perform()

		_simulator.Memory.BitSegment(IDATABits.ePSW.eCy) = Not (_simulator.Memory.BitSegment(IDATABits.ePSW.eCy))

		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 1
	End Sub


End Class

End Namespace

Namespace Instructions

' CPL A
Friend Class ComplementAccumulator : Inherits Mcs51Instruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, CByte(value1), value2, value3)

	End Sub

	Public Overrides Sub Perform()

		_simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte(Not _simulator.Memory.SFRSegment(IDATARegister.eAcc))

		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 1
	End Sub


End Class

End Namespace

Namespace Instructions

' DA A
Friend Class DecimalAdjustAccumulator : Inherits Mcs51Instruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, CByte(value1), value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim low, tmp, value As Integer

		value = _simulator.Memory.SFRSegment(IDATARegister.eAcc)
		low = value And 15
		' A low nibble above 9 or a set auxiliary carry (bit 214) adds 6; for example, 155 (0x9B)
		' becomes 161 (0xA1).
		If (low > 9) Or _simulator.Memory.BitSegment(IDATABits.ePSW.eAc) = True Then value = value + 6

		' This instruction can only set carry and never clears it, so a carry left by an earlier
		' addition survives and forces the +96 correction.
		If value > 255 Then
			_simulator.Memory.BitSegment(IDATABits.ePSW.eCy) = True
		End If

		' The high part is taken after the first adjustment and includes bit 8 when that step
		' overflowed, so any value above 255 also gets the +96 step; 161 gives 10 here, so the
		' value becomes 257.
		tmp = value >> 4

		If (tmp > 9 Or _simulator.Memory.BitSegment(IDATABits.ePSW.eCy)) = True Then
			value = value + 96
		End If

		If value > 255 Then
			_simulator.Memory.BitSegment(IDATABits.ePSW.eCy) = True
		End If

		' Only the low byte is stored, so 257 leaves A at 1 with carry set.
		_simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte(value And 255)

		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 1
	End Sub


End Class

End Namespace

Namespace Instructions

' DEC A
Friend Class DecrementAccumulator : Inherits Mcs51Instruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, CByte(value1), value2, value3)

	End Sub

	Public Overrides Sub Perform()

		' The subtraction yields an Integer, so 0 - 1 gives -1; the mask turns that into 255,
		' where CByte alone would throw OverflowException.
		_simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte((_simulator.Memory.SFRSegment(IDATARegister.eAcc) - 1) And 255)

		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 1
	End Sub


End Class

End Namespace

Namespace Instructions

' DEC direct
Friend Class DecrementDirect : Inherits Mcs51Instruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, CByte(value1), value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim destaddr As Integer

		destaddr = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)

		' The same mask wraps 0 to 255 at any direct address.
		_simulator.Memory(destaddr) = CByte((_simulator.Memory(destaddr) - 1) And 255)

		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 2
	End Sub


End Class

End Namespace

Namespace Instructions

' DEC @Ri
Friend Class DecrementIndirect : Inherits Mcs51Instruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, CByte(value1), value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim Rn As Integer
		Dim R As Integer

		' Opcode 22 or 23 selects R0 or R1, and the byte it points to in internal RAM is
		' decremented, not the register.
		R = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - 22
		Rn = _simulator.Memory.Rn(R)

		_simulator.Memory.IDATASegment(Rn) = CByte((_simulator.Memory.IDATASegment(Rn) - 1) And 255)

		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 1
	End Sub


End Class

End Namespace

Namespace Instructions

' DEC Rn
Friend Class DecrementRegister : Inherits Mcs51Instruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, CByte(value1), value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim reg As Integer

		' Opcodes 24 to 31 select R0 to R7.
		reg = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - 24

		_simulator.Memory.Rn(reg) = CByte((_simulator.Memory.Rn(reg) - 1) And 255)

		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 1
	End Sub


End Class

End Namespace

Namespace Instructions

' DIV AB
Friend Class DivideAccumulatorByB : Inherits Mcs51Instruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, CByte(value1), value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim ACC, REG, quo, remainder As Integer

		ACC = _simulator.Memory.SFRSegment(IDATARegister.eAcc)
		REG = _simulator.Memory.SFRSegment(240)
		' With B = 0, A and B are left unchanged and only the flags change; A = 251 with B = 18
		' gives A = 13 and B = 17.
		If REG <> 0 Then
			quo = Math.Abs(ACC \ REG)
			remainder = Math.Abs(ACC Mod REG)
			_simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte(quo And 255)
			_simulator.Memory.SFRSegment(240) = CByte(remainder And 255)
		End If

		' Bit 210 marks division by zero, and carry (215) is cleared in every case.
		_simulator.Memory.BitSegment(IDATABits.ePSW.eOv) = (REG = 0)
		_simulator.Memory.BitSegment(IDATABits.ePSW.eCy) = False

		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 1
	End Sub


End Class

End Namespace

Namespace Instructions

' DJNZ direct, rel
Friend Class DecrementDirectJumpIfNotZero : Inherits RelativeJumps.RelativeJumpInstruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, value1, value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim destaddr, disp, value As Integer

		destaddr = CInt(_simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1))
		disp = CInt(_simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 2))

		' The program counter moves past the three-byte instruction before the offset is added, so
		' the relative jump counts from the following instruction.
		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 3

		' Arithmetic binds tighter than And, so this is (value - 1) And 255; a counter of 0 wraps
		' to 255 and still jumps, giving 256 passes.
		value = _simulator.Memory(destaddr) - 1 And 255
		_simulator.Memory(destaddr) = CByte(value)
		If value <> 0 Then
			_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + ToSignedOffset(CByte(disp))
		End If
	End Sub


End Class

End Namespace

Namespace Instructions

' DJNZ Rn, rel
Friend Class DecrementRegisterJumpIfNotZero : Inherits RelativeJumps.RelativeJumpInstruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, value1, value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim Rn, reg, disp As Integer

		' Opcodes 216 to 223 select R0 to R7; the offset is the only operand byte.
		reg = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - 216
		disp = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
		Rn = CInt(_simulator.Memory.Rn(reg))

		' The ordering matches the direct form, with a two-byte instruction here.
		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 2
		Rn = Rn - 1 And 255
		_simulator.Memory.Rn(reg) = CByte(Rn)
		If Rn <> 0 Then
			_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + ToSignedOffset(CByte(disp))
		End If
	End Sub


End Class

End Namespace

Namespace Instructions

' INC A
Friend Class IncrementAccumulator : Inherits Mcs51Instruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, CByte(value1), value2, value3)

	End Sub

	Public Overrides Sub Perform()

		' 255 + 1 gives 256, which the mask turns into 0 so CByte does not overflow.
		_simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte((_simulator.Memory.SFRSegment(IDATARegister.eAcc) + 1) And 255)

		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 1
	End Sub


End Class

End Namespace

Namespace Instructions

' INC direct
Friend Class IncrementDirect : Inherits Mcs51Instruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, CByte(value1), value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim destaddr As Integer

		destaddr = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)

		_simulator.Memory(destaddr) = CByte((_simulator.Memory(destaddr) + 1) And 255)

		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 2
	End Sub


End Class

End Namespace

Namespace Instructions

' INC @Ri
Friend Class IncrementIndirect : Inherits Mcs51Instruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, CByte(value1), value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim Rn As Integer
		Dim R As Integer

		' Opcode 6 or 7 selects R0 or R1 as the pointer into internal RAM.
		R = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - 6
		Rn = _simulator.Memory.Rn(R)

		_simulator.Memory.IDATASegment(Rn) = CByte((_simulator.Memory.IDATASegment(Rn) + 1) And 255)

		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 1
	End Sub


End Class

End Namespace

Namespace Instructions

' INC Rn
Friend Class IncrementRegister : Inherits Mcs51Instruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, CByte(value1), value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim reg As Integer

		' Opcodes 8 to 15 select R0 to R7.
		reg = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - 8

		_simulator.Memory.Rn(reg) = CByte((_simulator.Memory.Rn(reg) + 1) And 255)

		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 1
	End Sub


End Class

End Namespace

Namespace Instructions

' INC DPTR
Friend Class IncrementDataPointer : Inherits Mcs51Instruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, CByte(value1), value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim hidptr, lodptr, dptr As Integer

		hidptr = _simulator.Memory.SFRSegment(131)
		lodptr = _simulator.Memory.SFRSegment(130)
		' DPTR is built from 131 as the high byte and 130 as the low byte; 0x12FF becomes 0x1300,
		' and 0xFFFF wraps to 0.
		dptr = ((hidptr << 8) Or lodptr) And 65535
		dptr = (dptr + 1) And 65535
		_simulator.Memory.SFRSegment(131) = CByte((dptr >> 8) And 255)
		_simulator.Memory.SFRSegment(130) = CByte(dptr And 255)

		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 1
	End Sub


End Class

End Namespace

Namespace Instructions

' JB bit, rel
Friend Class JumpIfBitSet : Inherits RelativeJumps.RelativeJumpInstruction

	Public Sub New(ByVal sim As MCS51Simulator, ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer)
		MyBase.New(sim, value1, value2, value3)

	End Sub

	Public Overrides Sub Perform()
		Dim bitaddr, disp As Integer

		bitaddr = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
		disp = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 2)

		' The program counter is advanced before the test, so the offset counts from the next
		' instruction; the tested bit is only read.
		_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + 3
		If (_simulator.Memory.BitSegment(bitaddr) = True) Then
			_simulator.Memory.ProgramSegment.Programcounter = _simulator.Memory.ProgramSegment.Programcounter + ToSignedOffset(CByte(disp))
		End If
	End Sub


End Class

End Namespace
