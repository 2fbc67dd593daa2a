Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.MovDirectFromA
''' <summary>
''' Stores the accumulator (SFR 224) at the direct address held in the byte after the opcode.
''' </summary>
Friend Class MovDirectFromA2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        ' Read the target address at PC+1 before the counter moves past this two-byte instruction.
        Dim addr As Integer = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        _simulator.Memory.ProgramSegment.Programcounter += 2
        _simulator.Memory(addr) = _simulator.Memory.SFRSegment(IDATARegister.eAcc)
    End Sub
End Class
End Namespace
