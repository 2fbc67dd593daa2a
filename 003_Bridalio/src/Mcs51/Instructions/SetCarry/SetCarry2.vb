Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.SetCarry
''' <summary>
''' SETB C: one-byte instruction that sets only the carry flag in PSW.
''' </summary>
Friend Class SetCarry2
    Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Me._simulator.Memory.BitSegment(IDATABits.ePSW.eCy) = True
        Me._simulator.Memory.ProgramSegment.Programcounter += 1
    End Sub
End Class
End Namespace
