Namespace Bridalio.[Shared]
Public Class HashAlgorithmForStrings
    Public Shared Function ConvertToHash(ByVal Value As String) As String
        Dim arr() As Byte
        Dim Hash() As Byte

        ' The bytes are UTF-16 little-endian.
        arr = ConvertStringToByteArray(Value)
        Hash = CType(System.Security.Cryptography.CryptoConfig.CreateFromName("MD5"), System.Security.Cryptography.HashAlgorithm).ComputeHash(arr)

        ' The 16-byte MD5 digest becomes 47 characters: upper-case pairs joined by hyphens.
        Dim HashString As String = System.BitConverter.ToString(Hash)

        Return HashString
    End Function


    Public Shared Function ConvertStringToByteArray(ByVal s As String) As Byte()
        Dim Encoder As New System.Text.UnicodeEncoding()
        Return Encoder.GetBytes(s)
    End Function
End Class
End Namespace
