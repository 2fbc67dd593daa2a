Namespace Bridalio.Progstudio
''' <summary>
''' Speichert den Speicherzustand eines Emulators
''' </summary>
Public NotInheritable Class EmulatorMemento
	Private memory As MCS51Memory

	''' <summary>
	''' Sichert den Speicherzustand des internen emulators
	''' </summary>	
	Friend Sub New(emulator As MCS51ExtendedSimulator)
		memory = DirectCast(emulator.Memory.Clone(), MCS51Memory)
		_tc = emulator.Cycles
		_pc = emulator.Memory.ProgramSegment.Programcounter
	End Sub

	Private _image As ByteImage
	Private _tc As Integer
	Private _pc As Integer

	''' <summary>
	''' Stellt die zuvor gespeicherten Registerwerte des Speichers im angeforderten Simulator wieder her
	''' </summary>
	Friend Sub Restore(e As MCS51ExtendedSimulator)
		' Indexes 0 to 255 cover the whole internal RAM, lower and upper 128 bytes alike.
		For i As Integer = 0 To 255
			e.Memory.IDATASegment(i) = memory.IDATASegment(i)
		Next
		' Only 0x80 to 0xFF are copied, the address range of the 8051 special function registers.
		For i As Integer = &H80 To 255
			e.Memory.SFRSegment(i) = memory.SFRSegment(i)
		Next
		' All 65536 external addresses, 0x0000 to 0xFFFF, are written back.
		For i As Integer = 0 To &HFFFF
			e.Memory.ExternalSegment(i) = memory.ExternalSegment(i)
		Next
		e.Memory.ProgramSegment.Programcounter = _pc
		e.Cycles = _tc
	End Sub

End Class
End Namespace
