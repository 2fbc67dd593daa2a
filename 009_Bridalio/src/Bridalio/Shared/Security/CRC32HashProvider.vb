Imports System.Security.Cryptography

Namespace Bridalio.Shared.Security
''' <summary>
''' Calculates the CRC32 Checksum of a given stream or bytearray
''' </summary>
Public Class CRC32HashProvider
	Inherits System.Security.Cryptography.HashAlgorithm

	Private Const _DefaultPolynomial As Long = &HEDB88320
	Private _Table_Alt() As Integer
	Private _Table() As System.UInt32

	Private _CRC32_Alt As Integer
	Private _CRC32 As System.UInt32

	Private _Polynomial As Integer

#Region "Cons"
	Public Sub New()
		HashSizeValue = 32
		_Polynomial = _DefaultPolynomial

		Initialize()
	End Sub

	Public Sub New(ByVal Polynomial As Integer)
		HashSizeValue = 32
		_Polynomial = Polynomial

		Initialize()
	End Sub

#End Region

#Region "Protected Sub / Functions"


	''' <summary>
	''' When overridden in a derived class, routes data written to the object into the hash
	''' algorithm for computing the hash.
	''' </summary>
	''' <param name="array">The input to compute the hash code for. </param>
	''' <param name="ibStart">The offset into the byte array from which to begin using data. </param>
	''' <param name="cbSize">The number of bytes in the byte array to use as data. </param>
	Protected Overrides Sub HashCore(ByVal array() As Byte, ByVal ibStart As Integer, ByVal cbSize As Integer)

		' The Do loop below always reads array(ibStart) at least once, so zero-length input must
		' leave here.
		If (cbSize = 0) Then
			Exit Sub
		End If

		Dim b As Int32 = ibStart

		Do
			' Table-driven reflected update: the low CRC byte XOR the input byte selects the table
			' entry.
			_CRC32 = _CRC32 >> 8 Xor _Table(array(b) Xor (_CRC32 And 255))

			b = b + 1
		Loop While Not b = (ibStart + cbSize)
	End Sub

	''' <summary>
	''' When overridden in a derived class, finalizes the hash computation after the last data is processed by the cryptographic stream object.
	''' </summary>
	''' <returns>The computed hash code.</returns>
	Protected Overrides Function HashFinal() As Byte()
		' The final XOR with all ones is applied here. BitConverter yields little-endian bytes on
		' x86, and reversing them puts the high byte first. So "123456789" hashes to "CBF43926"
		' and empty input gives "00000000".
		Dim retVal() As Byte = BitConverter.GetBytes(Not _CRC32)
		System.Array.Reverse(retVal)
		Return retVal
	End Function

#End Region

#Region "Public Sub / Functions"

	''' <summary>
	''' Initializes an implementation of the <see cref="T:System.Security.Cryptography.HashAlgorithm" /> class.
	''' </summary>
	Public Overrides Sub Initialize()
		' The start value is all ones. ComputeHash calls Initialize after HashFinal, so an
		' instance can be reused for a new input.
		_CRC32 = UInt32.MaxValue
		_CRC32_Alt = -1

		_Table_Alt = BuildTable(_Polynomial)
		' HashCore reads only _Table, which is built from _Polynomial (by default &HEDB88320, the
		' reflected IEEE 802.3 CRC-32 polynomial).
		_Table = InitializeTable(BitConverter.ToUInt32(BitConverter.GetBytes(_Polynomial), 0))
	End Sub

	''' <summary>
	''' Continues the CRC32 calculation, with the given array
	''' </summary>
	''' <param name="array">The bytearray</param>
	''' <param name="ibStart">start byte</param>
	''' <param name="cbSize">length of the bytearray</param>
	Public Sub ContinueCalculation(ByVal array() As Byte, ByVal ibStart As Integer, ByVal cbSize As Integer)
		' Adds bytes to the running CRC without resetting it. GetChecksum does not reset either.
		HashCore(array, ibStart, cbSize)
	End Sub

	''' <summary>
	''' Returns the result of the calculation and return it in a byte representation
	''' </summary>
	Public Function GetChecksum() As Byte()
		Return HashFinal()
	End Function

#End Region

#Region "Private Sub / Functions"

	Private Shared Function BuildTable(ByVal Polynomial As Integer) As Integer()
		Dim tmp As Integer
		Dim retTable(255) As Integer

		For a As Integer = 0 To 255
			tmp = a

			For b As Integer = 0 To 7
				If (tmp And 1) = 1 Then
					tmp = Convert.ToInt32((tmp And Not 1) \ 2L And Integer.MaxValue)
					tmp = tmp Xor Polynomial
				Else
					tmp = Convert.ToInt32((tmp And Not 1) \ 2L And Integer.MaxValue)
				End If
			Next

			retTable(a) = tmp
		Next
		Return retTable
	End Function

	Private Shared Function InitializeTable(ByVal polynomial As System.UInt32) As System.UInt32()
		Dim retTable(255) As System.UInt32

		For i As Integer = 0 To 255
			Dim cTmp As UInt32 = CUInt(i)
			For j As Integer = 0 To 7
				If (cTmp And 1) = 1 Then
					cTmp = (cTmp >> 1) Xor polynomial
				Else
					cTmp = cTmp >> 1
				End If
			Next
			retTable(i) = cTmp
		Next
		Return retTable
	End Function

#End Region

End Class
End Namespace
