Imports System.Security.Cryptography

Namespace Bridalio.Shared.Security
''' <summary>
''' Reflected CRC-16 with polynomial &amp;HA001 and start value 0. The result is written as two
''' bytes, high byte first.
''' </summary>
Public Class CRC16HashProvider : Inherits HashAlgorithm
	Private crc_result As Int32
	''' <summary>
	''' Shifts the low eight bits of value through the CRC, least significant bit first. The result
	''' is masked to 16 bits.
	''' </summary>
	Private Function CalcCRC16(ByVal currentCRC As Int32, ByVal value As Int32, ByVal mask As Int32) As Int32
		For i As Int32 = 0 To 7
			If ((currentCRC Xor value) And 1) = 1 Then
				currentCRC = (currentCRC >> 1) Xor mask
			Else
				currentCRC = (currentCRC >> 1)
			End If
			value = (value >> 1)
		Next
		Return currentCRC And &HFFFF%
	End Function

	''' <summary>
	''' When overridden in a derived class, routes data written to the object into the hash
	''' algorithm for computing the hash.
	''' </summary>
	''' <param name="array">The input to compute the hash code for. </param>
	''' <param name="ibStart">The offset into the byte array from which to begin using data. </param>
	''' <param name="cbSize">The number of bytes in the byte array to use as data. </param>
	Protected Overrides Sub HashCore(ByVal array() As Byte, ByVal ibStart As Integer, ByVal cbSize As Integer)
		For ctr As Int32 = ibStart To ibStart + cbSize - 1
			crc_result = CalcCRC16(crc_result, array(ctr), &HA001%)
		Next
	End Sub

	''' <summary>
	''' When overridden in a derived class, finalizes the hash computation after the last data is processed by the cryptographic stream object.
	''' </summary>
	''' <returns>The computed hash code.</returns>
	Protected Overrides Function HashFinal() As Byte()
		Dim retArray(1) As Byte
		' crc_result &H1234 becomes {&H12, &H34}, i.e. "1234".
		retArray(1) = CType(crc_result And &HFFI, Byte)
		retArray(0) = CType(crc_result >> 8 And &HFFI, Byte)
		Return retArray
	End Function

	''' <summary>
	''' Initializes an implementation of the <see cref="T:System.Security.Cryptography.HashAlgorithm" /> class.
	''' </summary>
	Public Overrides Sub Initialize()
		crc_result = 0

	End Sub
End Class
End Namespace
