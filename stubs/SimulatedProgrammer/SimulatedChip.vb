' Part of the stand-in for the USB programmers: the chip that sits in a simulated programmer's
' socket. Its flash keeps what is programmed (a flash cell only goes from 1 to 0; an erase sets
' every byte to FF and clears the lock bits), its signature bytes answer the signature read, and its
' lock bits (set by protect) refuse programming.
'
' The kinds it knows are the MCS-51 flash chips of their data sheets (size, pins, signature bytes at
' their signature addresses: parallel chips at 30h..32h, serial (ISP) chips at 000h/100h/200h):
'   AT89C51 (4 KB, 40 pins, 1E 51 FF), AT89C2051 (2 KB, 20 pins, 1E 21), AT89S51 (4 KB, 40 pins,
'   1E 51 06), AT89S52 (8 KB, 40 pins, 1E 52 06), AT89C5114 (16 KB, 28 pins, no signature bytes);
'   and flash<bytes> for an unnamed 40-pin chip without signature, for example flash32768.

Namespace Bridalio.Hardware.Simulation

    Public Class SimulatedChip

        Public ReadOnly Property Kind As String
        Public ReadOnly Property PinCount As Integer
        ''' <summary>The flash, one byte per address.</summary>
        Public ReadOnly Property Memory As Byte()
        ''' <summary>Signature address to signature byte.</summary>
        Public ReadOnly Property Signature As New Dictionary(Of Integer, Byte)
        ''' <summary>The protection (lock bit) level; 0 is unprotected.</summary>
        Public Property LockLevel As Byte

        Private Sub New(kind As String, size As Integer, pinCount As Integer)
            Me.Kind = kind
            Me.PinCount = pinCount
            Memory = New Byte(size - 1) {}
            EraseChip()
        End Sub

        ''' <summary>A new (erased) chip of a kind; Nothing for an unknown kind.</summary>
        Public Shared Function Create(kind As String) As SimulatedChip
            Dim chip As SimulatedChip
            Select Case kind.ToUpperInvariant()
                Case "AT89C51"
                    chip = New SimulatedChip("AT89C51", 4096, 40)
                    chip.AddSignature(&H30, &H1E, &H31, &H51, &H32, &HFF)
                Case "AT89C2051"
                    chip = New SimulatedChip("AT89C2051", 2048, 20)
                    chip.AddSignature(&H30, &H1E, &H31, &H21)
                Case "AT89S51"
                    chip = New SimulatedChip("AT89S51", 4096, 40)
                    chip.AddSignature(&H0, &H1E, &H100, &H51, &H200, &H6)
                Case "AT89S52"
                    chip = New SimulatedChip("AT89S52", 8192, 40)
                    chip.AddSignature(&H0, &H1E, &H100, &H52, &H200, &H6)
                Case "AT89C5114"
                    chip = New SimulatedChip("AT89C5114", 16384, 28)
                Case Else
                    Dim size As Integer
                    If kind.StartsWith("flash", StringComparison.OrdinalIgnoreCase) AndAlso Integer.TryParse(kind.Substring(5), size) AndAlso size > 0 Then
                        Return New SimulatedChip(kind.ToLowerInvariant(), size, 40)
                    End If
                    Return Nothing
            End Select
            Return chip
        End Function

        Private Sub AddSignature(ParamArray addressAndByte As Integer())
            For i As Integer = 0 To addressAndByte.Length - 2 Step 2
                Signature(addressAndByte(i)) = CByte(addressAndByte(i + 1))
            Next
        End Sub

        Public Sub EraseChip()
            For i As Integer = 0 To Memory.Length - 1
                Memory(i) = &HFF
            Next
            LockLevel = 0
        End Sub

        ''' <summary>The signature byte at address (FF where the chip has none).</summary>
        Public Function ReadSignature(address As Integer) As Byte
            Dim value As Byte
            If Signature.TryGetValue(address, value) Then Return value
            Return &HFF
        End Function

    End Class

End Namespace
