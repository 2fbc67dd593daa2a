Imports System.Security.Cryptography
Imports System.ComponentModel
Imports Bridalio.Shared.Security
Imports Bridalio.Shared.CALTAVEX

Namespace Bridalio.Shared
''' <summary>
''' Argument bundle for ChecksumProvider's background calculation, which reads Algorithm and
''' BinaryDocument.
''' </summary>
Public Class ChecksumArguments
	Private mAlgorithm As ChecksumProvider.HashAlgorithm
	Private mBinaryDocument As BxBinaryDocument
	Private mChecksum As String


	Public Property Algorithm() As ChecksumProvider.HashAlgorithm
		Get
			Return mAlgorithm
		End Get
		Set(ByVal value As ChecksumProvider.HashAlgorithm)
			mAlgorithm = value
		End Set
	End Property

	Public Sub SetData(binaryDocument As BxBinaryDocument)
		If binaryDocument Is Nothing Then
			' Nothing is ignored and leaves the previous document in place.
			Return
		End If
		' The limit is checked before the document is stored, so a rejected document never
		' replaces the current one.
		If binaryDocument.Length > Int32.MaxValue Then
			Throw New Exception("ChecksumArguments: Length > Integer.MaxValue")
		End If
		Me.mBinaryDocument = binaryDocument
	End Sub

	Public ReadOnly Property BinaryDocument() As BxBinaryDocument
		Get
			Return mBinaryDocument
		End Get
	End Property


	Public Property Checksum() As String
		Get
			Return mChecksum
		End Get
		Set(ByVal value As String)
			mChecksum = value
		End Set
	End Property
End Class


End Namespace
