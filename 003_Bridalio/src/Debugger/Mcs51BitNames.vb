Imports System.Globalization

Namespace Bridalio.Compiler.Mcs51

    ''' <summary>
    ''' The notations in which a bit address can be written.
    ''' </summary>
    Friend Enum µ51Languages
        Lng_Unknown
    End Enum

    ''' <summary>
    ''' Names MCS-51 bit addresses by the byte that holds them.
    ''' </summary>
    Friend NotInheritable Class µ51

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Writes a bit address as byte.bit in assembler notation: bit addresses below 80h lie in
        ''' the bytes 20h to 2Fh (0Bh gives "21H.3"), higher ones in the SFR whose address is the bit
        ''' address with its low three bits cleared (8Ch gives "88H.4").
        ''' </summary>
        Public Shared Function BitNumberToAddressString(ByVal bitNumber As Integer, ByVal language As µ51Languages) As String
            Dim byteAddress As Integer
            If bitNumber < &H80 Then
                byteAddress = &H20 + bitNumber \ 8
            Else
                byteAddress = bitNumber And &HF8
            End If
            Return byteAddress.ToString("X2", CultureInfo.InvariantCulture) & "H." & (bitNumber And 7).ToString(CultureInfo.InvariantCulture)
        End Function

    End Class

End Namespace
