Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.SetBit
''' <summary>
''' SETB bit: two-byte instruction whose second byte is a bit address.
''' </summary>
Friend Class SetBit2
    Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim datadirect As Integer

        ' The operand is read relative to the current program counter, so this must come before
        ' the advance below.
        datadirect = Me._simulator.Memory.ProgramSegment(Me._simulator.Memory.ProgramSegment.Programcounter + 1)

        Me._simulator.Memory.BitSegment(datadirect) = True

        'increase programcounter
        Me._simulator.Memory.ProgramSegment.Programcounter += 2
    End Sub
End Class
End Namespace
