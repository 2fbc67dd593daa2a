Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Namespace Bridalio.[Shared].Security
''' <summary>
''' AES text encryption. The output is Base64 of the 16-byte IV followed by the ciphertext, which is
''' the layout Decrypt expects. The key must have a length AES accepts (16, 24 or 32 bytes), or
''' setting Key throws.
''' </summary>
Public Class BxCryption

    ''' <summary>
    ''' Verschlüsselt einen Text.
    ''' </summary>
    ''' <param name="Text">Der Text, der Codiert werden soll.</param>
    ''' <param name="Key">Das Keyarray.</param>
    ''' <returns>Der verschlüsselte Text.</returns>
    Public Shared Function Encrypt(ByVal Text As String, ByVal Key() As Byte) As String
        Dim aesAlg As Aes = Aes.Create()
        Dim md5Alg As MD5 = MD5.Create()

        md5Alg.Clear()

        ' Salt als Key setzen.
        aesAlg.Key = Key

        ' A fresh random IV on every call means the same text and key give different output each
        ' time.
        aesAlg.GenerateIV()

        'Text konvertieren
        '-----------------
        ' Den InitVector dem Text anfügen.
        Dim InitVector() As Byte = aesAlg.IV
        Dim outputStream As New MemoryStream
        ' The IV is written before the CryptoStream is attached, so it stays unencrypted at the
        ' start of the output.
        outputStream.Write(InitVector, 0, InitVector.Length)

        ' CryptoStream an outputStream hängen.
        Dim cryptStream As New CryptoStream(outputStream, _
                                             aesAlg.CreateEncryptor(), _
                                             CryptoStreamMode.Write)
        ' Input String zu unverschlüsseltem byte-Array konvertieren.
        Dim clearBinData() As Byte = System.Text.Encoding.UTF8.GetBytes(Text)

        ' Stream binär verschlüsseln.
        cryptStream.Write(clearBinData, 0, clearBinData.Length)

        ' Verschlüsselungsoperation beenden.
        cryptStream.FlushFinalBlock()

        ' Verschlüsselte Binärdaten auslesen
        Dim resultData() As Byte = outputStream.ToArray()

        ' Ressourcen freigeben.
        cryptStream.Close()
        aesAlg.Clear()

        ' Verschlüsselte Binärdaten zu Base64 konvertieren und zurückgeben.
        Return Convert.ToBase64String(resultData)
    End Function

    ''' <summary>
    ''' Entschlüsselt einen Text
    ''' </summary>
    ''' <param name="Text">Der verschlüsselte Text. Es sollte sich um einen Text der mit der Encrypt-Methode verschlüsselt wurde.</param>
    ''' <param name="Key">Das Keyarray.</param>
    ''' <returns>Der entschlüsselte Text.</returns>
    Public Shared Function Decrypt(ByVal Text As String, ByVal Key() As Byte) As String
        ' Text must be Base64 produced by Encrypt with the same key. Invalid Base64 makes
        ' FromBase64String throw a FormatException.
        Dim aesAlg As Aes = Aes.Create()
        Dim cIV_SIZE As Integer = 16
        Dim md5Alg As MD5 = MD5.Create()

        md5Alg.Clear()

        ' Verschlüsselten Klartext zu binärem Array konvertieren
        Dim cipherBinData() As Byte = Convert.FromBase64String(Text)

        ' Memory-Stream mit verschlüsselten Daten erstellen.
        Dim cipherMemStream As New MemoryStream(cipherBinData)

        ' Initialization Vector laden (Anzahl ist regulär).
        Dim InitVector(15) As Byte
        ' Reads the IV from the first 16 bytes. The stream stays positioned after them, so the
        ' CryptoStream reads only the ciphertext.
        cipherMemStream.Read(InitVector, 0, cIV_SIZE)

        ' Den InitVector und den Key beim Decrypt-Stream anmelden.
        aesAlg.IV = InitVector
        aesAlg.Key = Key


        Dim clearStream As CryptoStream = _
            New CryptoStream(cipherMemStream, _
                             aesAlg.CreateDecryptor(), _
                             CryptoStreamMode.Read)


        ' 16 Bytes für InitVector von der Anzahl der Daten abziehen.
        Dim buffer(CInt(cipherMemStream.Length - cIV_SIZE)) As Byte

        ' Daten aus dem Block auslesen.
        Dim clearByteCount As Integer = 0, byteCountLoop As Integer
        ' Reads until Read returns 0. The plaintext is never longer than the ciphertext, so the
        ' buffer sized from it is large enough.
        Do
            byteCountLoop = _
                clearStream.Read(buffer, _
                                 clearByteCount, _
                                 buffer.Length - clearByteCount)

            ' Bytes addieren
            clearByteCount += byteCountLoop
        Loop While byteCountLoop > 0

        clearStream.Close()
        aesAlg.Clear()

        ' Binärdaten zu UTF8-Strings konvertieren.
        Return (Encoding.UTF8.GetString(buffer, 0, clearByteCount))
    End Function
End Class
End Namespace
