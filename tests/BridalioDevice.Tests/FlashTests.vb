Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Text
Imports Bridalio.Device
Imports Xunit

Public Class FlashTests

    Private Const TwoDevices As String = "bx40@001:004;bx48@002:007"

    Private Shared Function RandomBytes(count As Integer, seed As Integer) As Byte()
        Dim b As Byte() = New Byte(count - 1) {}
        Call New Random(seed).NextBytes(b)
        Return b
    End Function

    <Fact>
    Public Sub FlashBx40WritesTheFirmwareDecryptedWithTheDeviceKeyAndKeepsItsSerial()
        Dim folder = BxUsbRun.NewTempFolder()
        Dim state = Path.Combine(folder, "state")
        Dim plain = RandomBytes(&H4000, 1)
        ' The simulated BX40 answers command C4 with the SHA-256 of its serial.
        Dim key As Byte()
        Using sha = SHA256.Create()
            key = sha.ComputeHash(Encoding.ASCII.GetBytes("SIM001004"))
        End Using
        Dim fwPath = Path.Combine(folder, "Bx40v205.bin")
        File.WriteAllBytes(fwPath, New BxFirmwareTools().EncryptFirmware(plain, key))

        Dim run = BxUsbRun.Start(TwoDevices, state, "flash", "001:004", fwPath, "--json")

        Assert.Contains("{""status"": ""ok"", ""message"": ""Programming MCU""}", run.Output)
        Dim progress = run.Output.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.StartsWith("{""status"": ""progress"", ""message"": ""Programming MCU"""))
        Assert.Equal("100", BxUsbRun.ParseJson(progress.Last()).Element("percent").Value)
        Assert.Contains("{""status"": ""ok"", ""message"": ""Firmware update successfull""}", run.Output)
        Dim expected = CType(plain.Clone(), Byte())
        BxUtil.WriteStringIntoByteArray("SIM001004", expected, &H3FA0)
        Dim flash = File.ReadAllBytes(Path.Combine(state, "bx40-001-004-flash.bin"))
        Assert.Equal(expected, flash.Take(expected.Length).ToArray())
    End Sub

    ' Packs the Cypress, Silabs and Altera images as a BX48 firmware file (each gzipped with its
    ' length before it) in folder. The BX48 key is a placeholder of zero bytes.
    Private Shared Function WriteBx48Firmware(folder As String, ParamArray parts As Byte()()) As String
        Dim packed As Byte()
        Using ms As New MemoryStream()
            Using gz As New GZipStream(ms, CompressionMode.Compress)
                For Each part In parts
                    gz.Write(BitConverter.GetBytes(part.Length), 0, 4)
                    gz.Write(part, 0, part.Length)
                Next
            End Using
            packed = ms.ToArray()
        End Using
        Dim fwPath = Path.Combine(folder, "Bx48v114ek.bin")
        File.WriteAllBytes(fwPath, New BxFirmwareTools().EncryptFirmware(packed, New Byte(31) {}))
        Return fwPath
    End Function

    <Fact>
    Public Sub FlashBx48ProgramsFpgaMcuAndCypressEeprom()
        Dim folder = BxUsbRun.NewTempFolder()
        Dim state = Path.Combine(folder, "state")
        Dim cypress = RandomBytes(&H3A00, 2)
        Dim silabs = RandomBytes(&HFC00, 3)
        Dim altera = RandomBytes(&H80000, 4)
        Dim fwPath = WriteBx48Firmware(folder, cypress, silabs, altera)

        Dim run = BxUsbRun.Start(TwoDevices, state, "flash", "002:007", fwPath)

        Assert.Contains("Reading Device Serial# (SIM002007) ... OK", run.Output)
        Assert.Contains("Programming FPGA ... 100%", run.Output)
        Assert.Contains("Programming Cypress EEPROM ... OK", run.Output)
        Assert.Contains("Firmware update successfull ... OK", run.Output)
        Dim reversed = CType(altera.Clone(), Byte())
        BxUtil.BitReverser(reversed)
        Assert.Equal(reversed, File.ReadAllBytes(Path.Combine(state, "bx48-002-007-fpga.bin")))
        Assert.Equal(silabs, File.ReadAllBytes(Path.Combine(state, "bx48-002-007-mcu.bin")).Take(&HFC00).ToArray())
        Dim eeprom = File.ReadAllBytes(Path.Combine(state, "bx48-002-007-eeprom.bin"))
        Assert.Equal(New Byte() {&HC2, &HB2, &H19, &H13}, eeprom.Take(4).ToArray())
        ' First record: length and address, then the Cypress firmware with the serial at 0x39D8.
        Assert.Equal(cypress.Take(&H3FF).ToArray(), eeprom.Skip(12).Take(&H3FF).ToArray())
        Assert.Equal("SIM002007", Encoding.ASCII.GetString(eeprom, 8 + 4 * (&H39D8 \ &H3FF + 1) + &H39D8, 9))
    End Sub

    <Fact>
    Public Sub FlashBx48WithoutTheStage1LoaderIsNotReportedAsSuccessful()
        Dim folder = BxUsbRun.NewTempFolder()
        Dim state = Path.Combine(folder, "state")
        Dim fwPath = WriteBx48Firmware(folder, RandomBytes(&H3A00, 2), RandomBytes(&HFC00, 3), RandomBytes(&H80000, 4))
        ' the Cypress EEPROM step cannot run without the stage-1 loader beside bxusb.exe
        Dim loader = Path.Combine(BxUsbRun.AppFolder, "firmware", ".CYFX", "Vend_Ax.hex")
        File.Move(loader, loader & ".away")
        Dim run As BxUsbRun
        Try
            run = BxUsbRun.Start(TwoDevices, state, "flash", "002:007", fwPath)
        Finally
            File.Move(loader & ".away", loader)
        End Try

        Assert.Contains("Programming FPGA ... 100%", run.Output)
        Assert.Contains("Stage1 loader not found", run.ErrorOutput)
        Assert.DoesNotContain("Firmware update successfull", run.Output)
    End Sub

    <Theory>
    <InlineData("002:007", "Bx48v114.bin", "invalid firmware file error")>
    <InlineData("003:009", "Bx48v114ek.bin", "Device ID 003:009 not found.")>
    Public Sub FlashRefusesAWrongFileNameAndAnUnknownId(deviceId As String, fileName As String, message As String)
        Dim folder = BxUsbRun.NewTempFolder()
        Dim state = Path.Combine(folder, "state")
        Dim fwPath = Path.Combine(folder, fileName)
        File.WriteAllBytes(fwPath, New Byte(1023) {})

        Dim run = BxUsbRun.Start(TwoDevices, state, "flash", deviceId, fwPath)

        Assert.Contains(message, run.Output & run.ErrorOutput)
        Assert.DoesNotContain("Erasing", run.Output)
        Assert.True(File.ReadAllBytes(Path.Combine(state, "bx48-002-007-fpga.bin")).All(Function(b) b = &HFF))
    End Sub
End Class
