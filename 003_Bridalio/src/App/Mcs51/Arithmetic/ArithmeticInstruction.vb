Imports Bridalio.Progstudio
Imports Instructions

Namespace App.Mcs51.Arithmetic

Friend MustInherit Class ArithmeticInstruction

Inherits Mcs51Instruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, CByte(bmask), bcycles, bbytes)
    End Sub

''' <summary>
''' Adds the operand to the accumulator value and returns the sum cut to 8 bits. It also writes OV,
''' AC and CY to PSW bits &amp;HD2, &amp;HD6 and &amp;HD7.
''' </summary>
Protected Function AddWithFlags(ByRef accumulator As Integer, ByVal operand As Integer) As Integer

    Dim overflow As Boolean
    Dim auxCarry As Boolean
    Dim carry As Boolean

    overflow = (operand And &H40S) > 0
    ' Low Tetrade overflow(3)
    auxCarry = (((operand And &HFS) + (accumulator And &HFS)) > &HFS)
    ' The carry test needs the full sum, so the mask to 8 bits only comes afterwards.
    operand = operand + accumulator
    ' High Tetrade overflow(7)
    carry = (operand > 255)
    operand = operand And &HFFS
    If ((operand And &H4S) > 0) Then auxCarry = False
    overflow = (overflow Or carry) And (Not overflow Or Not carry) And ((operand And &H40S) <= 0)
    With _simulator.Memory
        .BitSegment(210) = overflow
        ' Low Tetrade overflow (3)
        .BitSegment(214) = auxCarry
        ' High Tetrade overflow(7)
        .BitSegment(215) = carry
    End With

    Return operand

End Function

End Class

End Namespace
