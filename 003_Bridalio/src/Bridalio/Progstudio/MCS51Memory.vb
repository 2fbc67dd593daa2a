Imports System.Text
Imports Bridalio.MCS51.Assembler

Namespace Bridalio.Progstudio
    ''' <summary>
    ''' Represents the memory area of the MCS51 controller.
    ''' </summary>
    Public Class MCS51Memory
        Implements IByteMemory
        Implements ICloneable

        ''' <summary>
        ''' Direct addressing: 0 to 127 maps to IDATA and 128 to 255 maps to SFRs. The address is
        ''' passed through unchanged, so each segment is indexed by absolute address.
        ''' </summary>
        Default Public Property Register(ByVal address As Integer) As Byte Implements IByteMemory.Item
            <System.Diagnostics.DebuggerStepThrough()> Get
                Return GetSegment(address)(address)
            End Get
            <System.Diagnostics.DebuggerStepThrough()> Set(ByVal value As Byte)
                GetSegment(address)(address) = value
            End Set
        End Property

        ''' <summary>
        ''' Gets an SFR within the SFRSegment.
        ''' </summary>
        ''' <param name="address">The SFR can be accessed by the register number <paramref name="address"/> or by the address of the register.</param>
        ''' <exception cref="ArgumentException">The <paramref name="address"/> is not a valid SFR. Valid SFR addresses are: Rn where n is a number between 0 and 31, 80h, 82h, 83h, 87h, 89h, 8Ah, 8Ch, 8Dh, 8Eh, 90h, 98h, 99h, A8h, A0h, B0h, B0h, B8h, D0h, E0h, F0h.</exception>
        ''' <remarks>In contrast to any other access to the memory an access to a workingregister- and SFR-address returns always an 8-bit value. Accessing a bit within a workingregister- or SFR-register will return the eighth of the LSB inside the register.</remarks>
        Public Property Rn(ByVal regNum As Integer) As Byte
            <System.Diagnostics.DebuggerStepThrough()> Get
                ' The register number is offset by the active bank. Example: R3 in bank 1 reads
                ' direct address 11.
                ValidateRegisterNumber(regNum)
                Return Me(regNum + GetRegisterBankOffset())
            End Get
            <System.Diagnostics.DebuggerStepThrough()> Set(ByVal value As Byte)
                ValidateRegisterNumber(regNum)
                Me(regNum + GetRegisterBankOffset()) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerStepThrough()>
        Private Shared Sub ValidateRegisterNumber(ByVal regNum As Integer)
            If regNum < 0 OrElse regNum > 31 Then Throw New ArgumentOutOfRangeException(String.Format([Resources].TEXT("MESSAGE_VALUE_OUT_OF_RANGE"), regNum))
        End Sub

        <System.Diagnostics.DebuggerStepThrough()>
        Private Function GetRegisterBankOffset() As Integer
            Dim RS0, RS1 As Boolean
            RS0 = BitSegment.Bit(211)
            RS1 = BitSegment.Bit(212)
            Dim result As Integer
            result = 0
            If Not RS0 AndAlso Not RS1 Then
                'Keine Verschiebung
            ElseIf RS0 AndAlso Not RS1 Then
                result += 8
            ElseIf Not RS0 AndAlso RS1 Then
                result += 16
            ElseIf RS0 AndAlso RS1 Then
                result += 24
            End If
            Return result
        End Function


        Private Function GetSegment(ByVal address As Integer) As IByteMemory
            Dim addr As Integer
            addr = address
            Select Case addr
                Case 0 To 127 : Return IDATASegment
                Case 128 To 255 : Return SFRSegment
                Case Else
                    ' Anything outside 0 to 255 is not directly addressable.
                    Throw New ArgumentException()
            End Select
        End Function

        Public SFRSegment As SFRSegment
        Public IDATASegment As ByteImage
        Public BitSegment As IBitMemory
        Public ProgramSegment As ProgramSegment
        ''' <summary>
        ''' Gets the external memory segment (XDATA). Oftenly the registers of peripheral devices are found in this segment.
        ''' </summary>
        Public ExternalSegment As ByteImage

        Public Sub New()
            SFRSegment = New SFRSegment()
            ' 256 bytes, so indirect access can reach the upper 128 bytes of RAM.
            IDATASegment = New ByteImage(0, 255)
            ' Built on this memory instance, so bits are resolved against it.
            BitSegment = New BitSegment(Me)
            ProgramSegment = New ProgramSegment()
            ' 64 KiB, the full 16-bit XDATA address space.
            ExternalSegment = New ByteImage(0, 65535)
        End Sub

        ''' <summary>
        ''' Resets the complete memory.
        ''' </summary>
        Public Sub Reset()
            IDATASegment.Reset()
            SFRSegment.Reset()
            ProgramSegment.Reset()
            ExternalSegment.Reset()
        End Sub

        ''' <summary>
        ''' Makes a copy of the memory and returns the copy.
        ''' </summary>
        ''' <returns>A copy of the memory.</returns>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Dim result As MCS51Memory
            result = New MCS51Memory()
            result.IDATASegment = DirectCast(IDATASegment.Clone(), ByteImage)
            result.SFRSegment = DirectCast(SFRSegment.Clone(), SFRSegment)
            ' Rebuilt on the copy so its bits refer to the clone, not to this instance.
            result.BitSegment = New BitSegment(result)
            ' ProgramSegment is not copied; the clone keeps the one created by its own
            ' constructor.
            result.ExternalSegment = CType(ExternalSegment.Clone(), ByteImage)
            Return result
        End Function

        ''' <summary>
        ''' Returns an image of the Direct Memory (Segmente SFR, IData) as string.
        ''' </summary>
        Public Function DumpDirectMemory() As String
            Dim mem() As Byte
            Dim s As StringBuilder
            ReDim mem(255)
            s = New StringBuilder()
            ' Builds one 256-byte map: 0 to 127 from IDATA and 128 to 255 from the SFRs. The SFR
            ' source index is 128 because SFRSegment uses absolute addresses.
            IDATASegment.CopyTo(0, mem, 0, 128)
            SFRSegment.CopyTo(128, mem, 128, 128)
            s.AppendLine("Memory:")
            Dim offset As Integer
            For offset = 0 To 127 Step 8
                ' Each line shows 8 bytes: a 4-digit hex offset, then dash-separated hex pairs,
                ' e.g. "0008-> 00-1F-...".
                s.AppendLine(offset.ToString("X4") & "-> " & BitConverter.ToString(mem, offset, 8))
            Next
            ' A blank line separates lower RAM from the SFR area.
            s.AppendLine()
            For offset = 128 To 255 Step 8
                s.AppendLine(offset.ToString("X4") & "-> " & BitConverter.ToString(mem, offset, 8))
            Next
            Return s.ToString()
        End Function

        ''' <summary>
        ''' Returns an image of the IData Segment as string. 
        ''' </summary>
        Public Function DumpIDATAMemory() As String
            Dim mem() As Byte
            ReDim mem(255)
            ' Copies all 256 bytes, including the upper indirect-only half.
            IDATASegment.CopyTo(0, mem, 0, mem.Length)

            Dim sb As StringBuilder
            sb = New StringBuilder()
            sb.AppendLine("IData:")
            Dim offset As Integer
            For offset = 0 To 127 Step 8
                sb.AppendLine(offset.ToString("X4") & "-> " & BitConverter.ToString(mem, offset, 8))
            Next
            sb.AppendLine()
            For offset = 128 To 255 Step 8
                sb.AppendLine(offset.ToString("X4") & "-> " & BitConverter.ToString(mem, offset, 8))
            Next
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Returns an image of the xdata memory (ExternalSegment) as string.
        ''' </summary>
        Public Function DumpXDataMemory() As String
            Return ExternalSegment.DumpToString(8)
        End Function

        ''' <summary>
        ''' Returns an image of the code memory (ProgramSegment) as string.
        ''' </summary>
        Public Function DumpCodeMemory() As String
            Return ProgramSegment.DumpToString(8)
        End Function
    End Class
End Namespace
