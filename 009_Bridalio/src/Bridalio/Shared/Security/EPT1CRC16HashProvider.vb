Namespace Bridalio.Shared.Security
''' <summary>
''' Calculates the EPT1CRC16 Checksum of a given stream or bytearray
''' </summary>
Public Class EPT1CRC16HashProvider
	Inherits System.Security.Cryptography.HashAlgorithm

	''' <summary>
	''' The table is shared by all instances. Initialize rebuilds it only when the polynomial
	''' differs from the one it was built for; the initial 0 never matches &amp;H1021, so the first
	''' instance builds it.
	''' </summary>
	Private Shared _Table() As UInt16
	Private Shared _TablePolynomial As UInt16

	Private Const _DefaultPolynomial As UInt16 = &H1021
	Private Const _Ept1ArrayBlockLength As Int32 = &H100
	Private _CRC16 As UInt16 = 0
	Private _Polynomial As UInt16

#Region "Cons"
	''' <summary>
	''' Cons
	''' </summary>
	Public Sub New()
		HashSizeValue = 16
		_Polynomial = _DefaultPolynomial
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

		' pageStep is cbSize / 256 truncated, so only complete blocks count: 512 gives 2, 600
		' gives 2, 700 gives 2. noblock is True when cbSize is not a multiple of 256.
		Dim pageStep As Int32 = cbSize \ _Ept1ArrayBlockLength
		Dim noblock As Boolean = If(pageStep = cbSize / _Ept1ArrayBlockLength, False, True)

		' Blocks are hashed from the last to the first, with the bytes inside each block in
		' forward order. The result therefore depends on getting the whole buffer in one call.
		For i As Int32 = pageStep - 1 To 0 Step -1
			Dim arrayOffset As Int32 = i * _Ept1ArrayBlockLength

			For j As Int32 = 0 To _Ept1ArrayBlockLength - 1
				'Hier die Sonderroutine zum Abhandeln des Pagetables einbauen
				If noblock Then
					If arrayOffset + j > cbSize - 1 Then
						' Es gibt keine BLocks mehr, daher abbrechen (breack funktioniert in der ganzen berechung nicht)
						' Ich erwarte hier eine Ungültige Flash table ihm hexfile
						' EPT1CHeckum normaler weise so berechnen als wenn es gültig wäre, 
						' d.H. nur über die Voliständigen Bloecke rechnen.
						Return
					End If
				End If

				' The old low byte moves to the high half with the new byte below it, and the old
				' high byte selects the table entry.
				Dim data As UInt16 = CType(_CRC16 << 8, UInt16) Or CType(array(ibStart + arrayOffset + j), UInt16)
				_CRC16 >>= 8
				_CRC16 = CType(data Xor _Table(_CRC16), UInt16)
			Next j
			noblock = False
		Next i
	End Sub

	''' <summary>
	''' When overridden in a derived class, finalizes the hash computation after the last data is processed by the cryptographic stream object.
	''' </summary>
	''' <returns>The computed hash code.</returns>
	Protected Overrides Function HashFinal() As Byte()
		' High byte first: &HABCD gives {&HAB, &HCD}, i.e. "ABCD".
		Return New Byte() {CType(_CRC16 >> 8 And &HFF%, Byte), CType(_CRC16 And &HFF, Byte)}
	End Function

#End Region

#Region "Public Sub / Functions"

	''' <summary>
	''' Initializes an implementation of the <see cref="T:System.Security.Cryptography.HashAlgorithm" /> class.
	''' </summary>
	Public Overrides Sub Initialize()
		_CRC16 = 0
		If Not _Polynomial = _TablePolynomial Then
			_Table = BuildTable(_Polynomial)
			_TablePolynomial = _Polynomial
		End If
	End Sub

	''' <summary>
	''' Continues the EPT1 CRC16 calculation, with the given array
	''' </summary>
	''' <param name="array">The bytearray</param>
	''' <param name="ibStart">start byte</param>
	''' <param name="cbSize">length of the bytearray</param>
	Public Sub ContinueCalculation(ByVal array() As Byte, ByVal ibStart As Integer, ByVal cbSize As Integer)
		HashCore(array, ibStart, cbSize)
	End Sub

	''' <summary>
	''' Returns the result of the calculation in a byte representation
	''' </summary>
	Public Function GetChecksum() As Byte()
		Return HashFinal()
	End Function

#End Region

#Region "Private Sub / Functions"

	Private Shared Function BuildTable(ByVal Polynomial As UInt16) As UInt16()
		' The table length reuses the 256 block constant. It must stay 256 to cover every byte
		' value.
		Dim tmp() = New UInt16(_Ept1ArrayBlockLength - 1) {}
		Dim a As UInt16
		For i As Int32 = 0 To 255
			a = CUShort(i) << 8
			For j As Int32 = 0 To 7
				If (a And &H8000) <> 0 Then
					a = CType(a << 1 Xor Polynomial, UInt16)
				Else
					a <<= 1
				End If
			Next j
			tmp(i) = a
		Next i
		Return tmp
	End Function

#End Region

End Class
End Namespace
