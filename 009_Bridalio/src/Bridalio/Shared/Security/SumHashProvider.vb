Imports System
Imports System.Security.Cryptography

Namespace Bridalio.Shared.Security
''' <summary>
''' Calculates the simple sum of the an arbitrary bytestream
''' </summary>
Public Class SumHashProvider
	Inherits System.Security.Cryptography.HashAlgorithm

	' Flag um ein CancelAsyncCalculation an den Provider zu geben, falls dieser schon arbeitet.
	Public CancelAsyncCalculation As Boolean

	''' <summary>
	''' Byte sum modulo 65,536, written as two bytes high first. 300 bytes of &amp;HFF sum to
	''' 76,500, which wraps to 10,964 = &amp;H2AD4, giving "2AD4".
	''' </summary>
	Private sum As Integer

	''' <summary>
	''' When overridden in a derived class, routes data written to the object into the hash
	''' algorithm for computing the hash.
	''' </summary>
	''' <param name="array">The input to compute the hash code for. </param>
	''' <param name="ibStart">The offset into the byte array from which to begin using data. </param>
	''' <param name="cbSize">The number of bytes in the byte array to use as data. </param>
	Protected Overrides Sub HashCore(ByVal array() As Byte, ByVal ibStart As Integer, ByVal cbSize As Integer)
		Dim tmp As Integer = sum
		For i As Integer = ibStart To ibStart + cbSize - 1
			tmp += array(i)
			' Masking after every byte keeps tmp within 16 bits, so the Integer never overflows.
			tmp = tmp And &HFFFF
		Next
		sum = tmp
	End Sub

	''' <summary>
	''' When overridden in a derived class, finalizes the hash computation after the last data is processed by the cryptographic stream object.
	''' </summary>
	''' <returns>The computed hash code.</returns>
	Protected Overrides Function HashFinal() As Byte()
		Return New Byte() {CType(sum >> 8 And &HFF%, Byte), CType(sum And &HFF, Byte)}
	End Function

	''' <summary>
	''' Continues the sum calculation, with the given array
	''' </summary>
	''' <param name="array">The bytearray</param>
	''' <param name="ibStart">start byte</param>
	''' <param name="cbSize">length of the bytearray</param>
	Public Sub ContinueCalculation(ByVal array() As Byte, ByVal ibStart As Integer, ByVal cbSize As Integer)
		' Adds to the running sum without resetting it. GetChecksum does not reset either, while
		' ComputeHash resets via Initialize afterwards.
		HashCore(array, ibStart, cbSize)
	End Sub

	''' <summary>
	''' Returns the result of the calculation in a byte representation
	''' </summary>
	Public Function GetChecksum() As Byte()
		Return HashFinal()
	End Function

	''' <summary>
	''' Initializes an implementation of the <see cref="T:System.Security.Cryptography.HashAlgorithm" /> class.
	''' </summary>
	Public Overrides Sub Initialize()
		sum = 0
	End Sub
End Class
End Namespace
