Imports System.Security.Cryptography

Namespace Bridalio.Shared.Security

''' <summary>
''' Byte sum modulo 2^32, written as four bytes high first. Bytes 1, 2 and 255 give 258, i.e.
''' "00000102".
''' </summary>
Public Class Sum32HashProvider : Inherits HashAlgorithm
	Private sum As Long
	''' <summary>
	''' When overridden in a derived class, routes data written to the object into the hash
	''' algorithm for computing the hash.
	''' </summary>
	''' <param name="array">The input to compute the hash code for. </param>
	''' <param name="ibStart">The offset into the byte array from which to begin using data. </param>
	''' <param name="cbSize">The number of bytes in the byte array to use as data. </param>
	Protected Overrides Sub HashCore(ByVal array() As Byte, ByVal ibStart As Integer, ByVal cbSize As Integer)
		Dim tmp As Long = sum
		For i As Integer = ibStart To ibStart + cbSize - 1
			tmp += CLng(array(i))
			' Masking after every byte keeps tmp below 2^32, so the Long never overflows.
			tmp = tmp And &HFFFFFFFFL
		Next
		sum = tmp
	End Sub

	''' <summary>
	''' When overridden in a derived class, finalizes the hash computation after the last data is processed by the cryptographic stream object.
	''' </summary>
	''' <returns>The computed hash code.</returns>
	Protected Overrides Function HashFinal() As Byte()
		Return New Byte() {CType(sum >> 24 And &HFF, Byte), CType(sum >> 16 And &HFF, Byte), CType(sum >> 8 And &HFF, Byte), CType(sum And &HFF, Byte)}
	End Function

	''' <summary>
	''' Initializes an implementation of the <see cref="T:System.Security.Cryptography.HashAlgorithm" /> class.
	''' </summary>
	Public Overrides Sub Initialize()
		sum = 0
	End Sub
End Class
End Namespace
