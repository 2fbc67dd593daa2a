Imports System.IO

Namespace MCS51

    ''' <summary>
    ''' The registers R0 to R7 of the current register bank.
    ''' </summary>
    Public Enum µ51Register
        R0 = 0
        R1 = 1
        R2 = 2
        R3 = 3
        R4 = 4
        R5 = 5
        R6 = 6
        R7 = 7
    End Enum

    ''' <summary>
    ''' Writes MCS-51 machine code: each method appends one instruction with its opcode and
    ''' operands; 16-bit operands are written high byte first, relative jumps take the signed
    ''' distance from the end of the instruction.
    ''' </summary>
    Public Class µ51CodeWriter

        Private ReadOnly m_code As New MemoryStream

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The offset of the next instruction, which is the number of bytes written so far.
        ''' </summary>
        Public ReadOnly Property Offset() As Integer
            Get
                Return CInt(m_code.Length)
            End Get
        End Property

        Public Function GetCodeArray() As Byte()
            Return m_code.ToArray()
        End Function

        ''' <summary>
        ''' Overwrites the byte at the given offset of the code written so far.
        ''' </summary>
        Public Sub SetByte(ByVal offset As Integer, ByVal value As Byte)
            Dim position As Long = m_code.Position
            m_code.Position = offset
            m_code.WriteByte(value)
            m_code.Position = position
        End Sub

        Private Sub Emit(ByVal ParamArray bytes() As Byte)
            m_code.Write(bytes, 0, bytes.Length)
        End Sub

        Private Shared Function High(ByVal value As UShort) As Byte
            Return CByte(value >> 8)
        End Function

        Private Shared Function Low(ByVal value As UShort) As Byte
            Return CByte(value And &HFF)
        End Function

        Private Shared Function Rel(ByVal value As SByte) As Byte
            Return CByte(CInt(value) And &HFF)
        End Function

        ''' <summary>NOP (00)</summary>
        Public Sub NOP()
            Emit(&H0)
        End Sub

        ''' <summary>RET (22)</summary>
        Public Sub RET()
            Emit(&H22)
        End Sub

        ''' <summary>LJMP addr16 (02 hi lo)</summary>
        Public Sub LJMP(ByVal address As UShort)
            Emit(&H2, High(address), Low(address))
        End Sub

        ''' <summary>LCALL addr16 (12 hi lo)</summary>
        Public Sub LCALL(ByVal address As UShort)
            Emit(&H12, High(address), Low(address))
        End Sub

        ''' <summary>SJMP rel (80 rel)</summary>
        Public Sub SJMP(ByVal relative As SByte)
            Emit(&H80, Rel(relative))
        End Sub

        ''' <summary>JZ rel (60 rel)</summary>
        Public Sub JZ(ByVal relative As SByte)
            Emit(&H60, Rel(relative))
        End Sub

        ''' <summary>JNZ rel (70 rel)</summary>
        Public Sub JNZ(ByVal relative As SByte)
            Emit(&H70, Rel(relative))
        End Sub

        ''' <summary>JC rel (40 rel)</summary>
        Public Sub JC(ByVal relative As SByte)
            Emit(&H40, Rel(relative))
        End Sub

        ''' <summary>JNC rel (50 rel)</summary>
        Public Sub JNC(ByVal relative As SByte)
            Emit(&H50, Rel(relative))
        End Sub

        ''' <summary>JB bit,rel (20 bit rel)</summary>
        Public Sub JB(ByVal bitAddress As Byte, ByVal relative As SByte)
            Emit(&H20, bitAddress, Rel(relative))
        End Sub

        ''' <summary>JNB bit,rel (30 bit rel)</summary>
        Public Sub JNB(ByVal bitAddress As Byte, ByVal relative As SByte)
            Emit(&H30, bitAddress, Rel(relative))
        End Sub

        ''' <summary>MOV Rn,#data (78+n data)</summary>
        Public Sub MOV_RX_CONST8(ByVal register As µ51Register, ByVal value As Byte)
            Emit(CByte(&H78 + CInt(register)), value)
        End Sub

        ''' <summary>MOV direct,A (F5 direct)</summary>
        Public Sub Mov_Direct_A(ByVal direct As Byte)
            Emit(&HF5, direct)
        End Sub

        ''' <summary>MOV direct,#data (75 direct data)</summary>
        Public Sub MOV_DIRECT_CONST8(ByVal direct As Byte, ByVal value As Byte)
            Emit(&H75, direct, value)
        End Sub

        ''' <summary>MOV dest,source (85 source dest)</summary>
        Public Sub MOV_DIRECT_DIRECT(ByVal destination As Byte, ByVal source As Byte)
            Emit(&H85, source, destination)
        End Sub

        ''' <summary>MOV A,#data (74 data)</summary>
        Public Sub MOV_A_CONST8(ByVal value As Byte)
            Emit(&H74, value)
        End Sub

        ''' <summary>MOV A,direct (E5 direct)</summary>
        Public Sub MOV_A_DIRECT(ByVal direct As Byte)
            Emit(&HE5, direct)
        End Sub

        ''' <summary>MOV DPTR,#data16 (90 hi lo)</summary>
        Public Sub MOV_DPTR_CONST16(ByVal value As UShort)
            Emit(&H90, High(value), Low(value))
        End Sub

        ''' <summary>MOVX @DPTR,A (F0)</summary>
        Public Sub MOVX_DPTR_A()
            Emit(&HF0)
        End Sub

        ''' <summary>MOVX A,@DPTR (E0)</summary>
        Public Sub MOVX_A_DPTR()
            Emit(&HE0)
        End Sub

    End Class

End Namespace
