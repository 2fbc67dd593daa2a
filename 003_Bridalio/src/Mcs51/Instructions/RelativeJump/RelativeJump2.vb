Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.RelativeJump
''' <summary>
''' SJMP: two-byte relative jump.
''' </summary>
Friend Class RelativeJump2
    Inherits RelativeJumps.RelativeJumpInstruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, opcode, opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim datadirect As Integer

        datadirect = Me._simulator.Memory.ProgramSegment(Me._simulator.Memory.ProgramSegment.Programcounter + 1)

        ' The target is the address after this two-byte instruction plus the converted operand
        ' byte.
        Me._simulator.Memory.ProgramSegment.Programcounter += 2 + RelativeJumps.RelativeJumpInstruction.ToSignedOffset(CByte(datadirect))
    End Sub
End Class
End Namespace
