Imports Bridalio.Progstudio
Imports Instructions

Namespace App.Mcs51.Arithmetic

Friend MustInherit Class ArithmeticInstruction

Inherits Mcs51Instruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, CByte(bmask), bcycles, bbytes)
    End Sub

''' <summary>
''' Adds the operand and the carry-in (0 or 1, for ADDC) to the accumulator value and returns the
''' sum cut to 8 bits. It also writes OV, AC and CY to PSW bits &amp;HD2, &amp;HD6 and &amp;HD7.
''' </summary>
Protected Function AddWithFlags(ByRef accumulator As Integer, ByVal operand As Integer, Optional ByVal carryIn As Integer = 0) As Integer

    Dim overflow As Boolean
    Dim auxCarry As Boolean
    Dim carry As Boolean

    ' Carry into bit 7; OV is set when it differs from the carry out of bit 7.
    overflow = ((operand And &H7FS) + (accumulator And &H7FS) + carryIn) > &H7FS
    ' Low Tetrade overflow(3)
    auxCarry = (((operand And &HFS) + (accumulator And &HFS) + carryIn) > &HFS)
    ' The carry test needs the full sum, so the mask to 8 bits only comes afterwards.
    operand = operand + accumulator + carryIn
    ' High Tetrade overflow(7)
    carry = (operand > 255)
    operand = operand And &HFFS
    overflow = (overflow Or carry) And (Not overflow Or Not carry)
    With _simulator.Memory
        .BitSegment(IDATABits.ePSW.eOv) = overflow
        ' Low Tetrade overflow (3)
        .BitSegment(IDATABits.ePSW.eAc) = auxCarry
        ' High Tetrade overflow(7)
        .BitSegment(IDATABits.ePSW.eCy) = carry
    End With

    Return operand

End Function

End Class

End Namespace
