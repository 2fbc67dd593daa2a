Imports Bridalio.Shared
Imports Xunit

Public Class FormatingTests

    ''' <summary>
    ''' Hex text turns into its bytes; text with an odd number of digits in a token gives no bytes
    ''' rather than bytes with a digit lost or a zero byte added.
    ''' </summary>
    <Fact>
    Public Sub HexTextTurnsIntoItsBytesAndOddDigitCountsGiveNone()
        Assert.Equal(New Byte() {&H1, &HA, &HFF, &H12, &H34}, Formating.GetByteArrayFromHexString("1, 0A,FF 1234"))
        Assert.Null(Formating.GetByteArrayFromHexString("12 345"))
        Assert.Null(Formating.GetByteArrayFromHexString("123"))
    End Sub

End Class
