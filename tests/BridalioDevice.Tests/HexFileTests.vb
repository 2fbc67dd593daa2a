Imports System.IO
Imports Bridalio.Device
Imports Xunit

Public Class HexFileTests

    <Fact>
    Public Sub RecordsBeyondTheBufferLeaveItCutToTheLoadedData()
        ' three bytes at 0, then one byte at &H08000000 (an extended linear address past the
        ' 16 MiB buffer), which is skipped
        Dim file = Path.Combine(BxUsbRun.NewTempFolder(), "fw.hex")
        IO.File.WriteAllLines(file, {":03000000010203F7", ":020000040800F2", ":0100000055AA", ":00000001FF"})
        Dim buffer As Byte() = Nothing

        BxInOutIntelHex.LoadIntelHexFile(file, buffer, 0, False, 255, 0, 0)
        Assert.Equal(New Byte() {1, 2, 3}, buffer)
    End Sub

    <Fact>
    Public Sub ALineWithoutItsRecordMarkFailsTheLoad()
        ' the second data record lacks its leading ':'
        Dim file = Path.Combine(BxUsbRun.NewTempFolder(), "fw.hex")
        IO.File.WriteAllLines(file, {":03000000010203F7", "0100030055A7", ":00000001FF"})
        Dim buffer As Byte() = Nothing

        Dim ex = Assert.Throws(Of Exception)(Sub() BxInOutIntelHex.LoadIntelHexFile(file, buffer, 0, False, 255, 0, 0))
        Assert.Equal("Recordmark is missing", ex.Message)
    End Sub
End Class
