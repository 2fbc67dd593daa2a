Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.ExchangeDigitWithIndirect
Friend Class ExchangeDigitWithIndirect2
    Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim opnumber As Integer
        Dim Rn As Integer
        Dim acc As Integer
        Dim Rncontent As Integer
        Dim accContent As Integer

        ' Opcodes &HD6 and &HD7 select R0 or R1.
        opnumber = Me._simulator.Memory.ProgramSegment(Me._simulator.Memory.ProgramSegment.Programcounter) - &HD6


        'get contens of reg and acc
        Rn = Me._simulator.Memory.Rn(opnumber)
        acc = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)


        'get contents of indir address
        Rncontent = Me._simulator.Memory.IDATASegment(Rn)
        ' Its low nibble must be kept here before Rncontent is changed below.
        accContent = Rncontent


        'eswap lowernibbles
        accContent = accContent And &HF
        Rncontent = (Rncontent And &HF0) Or (acc And &HF)
        ' E.g. A=&H36, @Ri=&H75 gives A=&H35, @Ri=&H76.
        acc = (acc And &HF0) Or accContent


        Me._simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte(acc)
        Me._simulator.Memory.IDATASegment(Rn) = CByte(Rncontent)

        'increase programcounter
        Me._simulator.Memory.ProgramSegment.Programcounter += 1

    End Sub
End Class
End Namespace
