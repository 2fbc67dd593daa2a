Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Bridalio.Device.Atmel
Imports MonoLibUsb
Imports MonoLibUsb.Profile

Public Class BxFirmwareTools


#Region "-- Constants --"

    Private Const StrRunBootloader = "Run Bootloader"

    ''' <summary>
    ''' Bulk endpoints for the MCU bootloader commands: 4 is OUT endpoint 4, and 134 (0x86) is IN
    ''' endpoint 6, because bit 7 marks the device-to-host direction. EraseC8051F132,
    ''' ProgramSilabsC8051F132 and UpdateC8051F132Firmware pair them as request and reply.
    ''' </summary>
    Private Const Bx48MethodDataRequestEndpoint As Byte = 4
    Private Const Bx48ReadDataResponseEndpoint As Byte = 134

    ''' <summary>
    ''' Bulk endpoint pair for the hardware tag commands (0xD0, 0xD1, 0xE1, 0xE2): 0x01 is OUT
    ''' endpoint 1, and 0x81 is the same endpoint number with the IN direction bit set.
    ''' </summary>
    Private Const BX48HardwareDataOut As Byte = &H1
    Private Const Bx48HardwareDataIn As Byte = &H81

    ''' <summary>
    ''' Vendor request codes for control transfers. 0xA0 writes the controller's internal RAM, and
    ''' 0xA3 is the loader's memory write request used for the EEPROM.
    ''' </summary>
    Private Const RW_INTERNAL As Byte = &HA0
    Private Const RW_MEMORY As Byte = &HA3

    ''' <summary>
    ''' CPUCS register address. CypressCpuReset writes 1 here to hold the CPU in reset and 0 to
    ''' release it.
    ''' </summary>
    Private Const CPUCS_ADDR As UShort = &HE600

#End Region

#Region "-- Encode / Decode firmware methods --"

    'Firmware Sicherheit
    Private Shared Function GetPrivateBX48Key() As Byte()
        ' Placeholder: the real 32 byte firmware key has to be supplied here.
        Return New Byte() {
            &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0,
            &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
    End Function

    ''' <summary>
    ''' Chained XOR cipher. Each output byte mixes in a rotating key byte, a second key byte scaled
    ''' by the position, the previous ciphertext byte, and (from index 789 on) the ciphertext 789
    ''' bytes back. srcData needs at least two bytes, because indices 0 and 1 are assigned
    ''' unconditionally, and the key needs at least 32 entries.
    ''' </summary>
    Public Function EncryptFirmware(srcData As Byte(), privateKey32 As Byte()) As Byte()
        'Encrypt Data
        Dim X As Byte = 0
        Dim keyIndex As Byte
        Dim newKey As Byte
        Dim newValue As Byte = 0
        Dim k As Long
        ' Same length as the input. The first two bytes pass through unencrypted.
        Dim result(srcData.Length - 1) As Byte

        result(0) = srcData(0)
        result(1) = srcData(1)

        'encrypt data chain with live key
        For k = 2 To CLng(srcData.Length - 1)
            ' X counts 0..31, and Not X on a Byte flips all eight bits, so the mask gives 31 - X.
            ' For example, X = 0 uses key index 31 and X = 5 uses index 26.
            keyIndex = CByte((Not X) And 31)
            ' Position-dependent key byte: (k * key) And 255. For example, k = 2 with a key byte
            ' of 0x10 gives 0x20, and k = 20 with 0x10 gives 0x140 And 0xFF = 0x40.
            newKey = CByte(k * privateKey32(keyIndex) And 255)
            ' newValue is the previous output byte, so each ciphertext byte depends on all earlier
            ' ones.
            result(k) = srcData(k) Xor privateKey32(X) Xor newKey Xor newValue
            ' Second chaining stage. From index 789 on, the byte is also XORed with the already
            ' finished ciphertext 789 positions earlier; DecryptFirmware undoes this with
            ' srcData(i - 789).
            If k >= 789 Then
                'Baserand
                result(k) = result(k) Xor result(k - 789)
            End If
            ' The chained value is the final ciphertext byte, after the 789 stage. DecryptFirmware
            ' takes the same value from its input, which keeps the two functions inverse.
            newValue = result(k)

            ' The rotating key index wraps after 32 bytes, matching the 32-byte key.
            X = X + 1
            If (X = 32) Then X = 0
        Next

        Return result
    End Function

    ''' <summary>
    ''' Reads the whole file into memory and encrypts it with the given 32-byte key.
    ''' </summary>
    Public Function Encrypt3240Firmware(filePath As String, privatekey32 As Byte()) As Byte()
        Dim dec As Byte() = File.ReadAllBytes(filePath)
        Return EncryptFirmware(dec, privatekey32)
    End Function

    ''' <summary>
    ''' Inverse of EncryptFirmware: p = c Xor key(X) Xor scaled key Xor previous c Xor c(i - 789).
    ''' All chaining values are taken from the ciphertext input, so each byte can be computed
    ''' independently of earlier plaintext. The same length and key-size preconditions apply.
    ''' </summary>
    Public Function DecryptFirmware(srcData As Byte(), privatekey As Byte()) As Byte()
        Dim X As Byte = 0
        Dim newValue As Byte = 0

        Dim keyIndex As Byte

        Dim key As Byte

        Dim result(srcData.Length - 1) As Byte

        ' The first two bytes are stored unencrypted by EncryptFirmware and are copied as they
        ' are.
        Array.Copy(srcData, result, 2)

        'Decrypt Data
        For i = CLng(2) To CLng(srcData.Length - 1)
            keyIndex = CByte((Not X) And 31)
            key = CByte(i * privatekey(keyIndex) And 255)
            result(i) = srcData(i) Xor privatekey(X) Xor key Xor newValue
            If i >= 789 Then
                'Baserand
                result(i) = result(i) Xor srcData(i - 789)
            End If
            ' The chained value is the ciphertext byte, which is the same value EncryptFirmware
            ' stored in newValue.
            newValue = srcData(i)

            X = X + 1
            If X = 32 Then X = 0
        Next

        Return result
    End Function

    ''' <summary>
    ''' Reads the encrypted file completely and delegates to the byte-array overload.
    ''' </summary>
    Public Function DecryptFirmware(filePath As String, privatekey As Byte()) As Byte()
        Dim enc As Byte() = File.ReadAllBytes(filePath)
        Return DecryptFirmware(enc, privatekey)
    End Function

#End Region

#Region "DecodeBX48Firmware"

    ''' <summary>
    ''' Reports on the console whether a firmware part exists and returns that as the result. The
    ''' model text only labels the output.
    ''' </summary>
    Private Function CheckFirmwarePath(model As String, path As String) As Boolean
        Dim result As Boolean = False
        If File.Exists(path) Then
            Console.WriteLine("Found Firmware for: {0}", model)
            result = True
        Else
            Console.Error.WriteLine("Firmware ({0}) Not Found Error: {1}", model, path)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Writes one record: the data length as a 4-byte Int32 in BitConverter's (platform) byte
    ''' order, followed by the raw bytes.
    ''' </summary>
    Private Sub WriteDataRecord(writer As Stream, data As Byte())
        Dim lenBytes As Byte() = BitConverter.GetBytes(data.Length)
        writer.Write(lenBytes, 0, lenBytes.Length)
        writer.Write(data, 0, data.Length)
    End Sub

    ''' <summary>
    ''' Builds the encrypted BX48 package: three part files are loaded, written as length-prefixed
    ''' records into one gzip stream, and the compressed bytes are encrypted with GetPrivateBX48Key.
    ''' DecryptBX48Firmware reverses the decryption and the decompression.
    ''' </summary>
    Public Function EncryptBX48Firmware(filepath As String) As Byte()
        ' encrypts the BX48 firmware
        ' BX48TestFirmware_A.hex
        ' BX48TestFirmware_B.hex
        ' BX48TestFirmware_C.rpd

        Dim result As Byte() = New Byte() {}
        ' Any one of the three file names can be passed; all other paths give an empty array.
        If Not (filepath.EndsWith("A.hex") OrElse filepath.EndsWith("B.hex") OrElse filepath.EndsWith("C.rpd")) Then
            Return result
        End If
        ' read all files
        Console.WriteLine("searching firmware files...")

        ' All three accepted suffixes are 5 characters long, so this removes the suffix and keeps
        ' the common base. For example, "fw/BX48TestFirmware_B.hex" gives "fw/BX48TestFirmware_",
        ' from which the A, B and C names are rebuilt.
        Dim file_path_base = filepath.Substring(0, filepath.Length - 5)

        Dim file_A = file_path_base & "A.hex"
        Dim file_B = file_path_base & "B.hex"
        Dim file_C = file_path_base & "C.rpd"

        ' OrElse stops at the first missing file, so only that one is reported, and the result
        ' stays an empty array.
        If (Not CheckFirmwarePath("Cypress CY7C68013A", file_A) _
                OrElse Not CheckFirmwarePath("Silabs C8051F132", file_B) _
                OrElse Not CheckFirmwarePath("Altera Cyclone III", file_C)) Then
            Return result
        End If

        Dim cypressFirmware As Byte() = New Byte() {}
        Dim silabsFirmware As Byte() = New Byte() {}

        ' The two hex parts are converted to flat binary images, with 255 used as the fill value
        ' for gaps.
        BxInOutIntelHex.LoadIntelHexFile(file_A, cypressFirmware, 0, False, 255, 0, 0)
        Console.WriteLine(String.Format("Cypress Firmware Size: {0:n0} Byte", cypressFirmware.Length))

        BxInOutIntelHex.LoadIntelHexFile(file_B, silabsFirmware, 0, False, 255, 0, 0)
        Console.WriteLine(String.Format("Silabs Firmware Size: {0:n0} Byte", silabsFirmware.Length))
        Dim alteraFirmware As Byte() = File.ReadAllBytes(file_C)
        Console.WriteLine(String.Format("Altera FPGA Firmware Size: {0:n0} Byte", alteraFirmware.Length))

        Dim fwComplete As Byte()
        ' Record order is fixed: the USB controller image, then the MCU image, then the FPGA data.
        ' Readers of the decompressed data depend on that order.
        Using ms = New MemoryStream()
            Using gzs = New System.IO.Compression.GZipStream(ms, System.IO.Compression.CompressionMode.Compress)
                WriteDataRecord(gzs, cypressFirmware)
                WriteDataRecord(gzs, silabsFirmware)
                WriteDataRecord(gzs, alteraFirmware)
            End Using

            ' ToArray is called after the gzip stream has been disposed, so the gzip trailer is
            ' already flushed into ms. MemoryStream.ToArray still works after the GZipStream has
            ' closed it.
            fwComplete = ms.ToArray()
        End Using

        ' Encrypt Firmware
        Console.WriteLine("encrypting firmware")
        result = EncryptFirmware(fwComplete, GetPrivateBX48Key())

        Return result
    End Function

    ''' <summary>
    ''' Reads until Stream.Read returns 0, appending at the running offset, and returns the byte
    ''' count. Every call asks for 100 bytes at offset start, so buffer must still have 100 free
    ''' bytes at each read; it must therefore be larger than the stream's content.
    ''' </summary>
    Public Shared Function ReadAllBytesFromStream(stream As Stream, buffer As Byte()) As Integer
        Dim totalBytesRead As Integer = 0
        Dim start As Integer = 0
        Do
            ' The stream might give you fewer bytes than you requested.
            Dim bytesRead As Integer = stream.Read(buffer, start, 100)
            If bytesRead = 0 Then
                Exit Do
            End If
            start += bytesRead
            totalBytesRead += bytesRead
        Loop

        Return totalBytesRead
    End Function

    ''' <summary>
    ''' Decrypts an encrypted BX48 package and unzips it into the three length-prefixed records that
    ''' EncryptBX48Firmware wrote. The decompressed stream is limited by the 1 MiB buffer.
    ''' </summary>
    Public Function DecryptBX48Firmware(filePath As String) As Byte()
        ' read whole file data
        Dim resultdata As Byte() = New Byte(1024 * 1024 - 1) {}

        Dim readCount As Integer

        Dim bx48fwdata As Byte() = File.ReadAllBytes(filePath)

        ' GetPrivateBX48Key must match the key that was used for encryption, otherwise the gzip
        ' decoder receives garbage and throws.
        Dim decryptedfw As Byte() = DecryptFirmware(bx48fwdata, GetPrivateBX48Key())

        Using ms = New MemoryStream(decryptedfw)
            Using gzs = New System.IO.Compression.GZipStream(ms, System.IO.Compression.CompressionMode.Decompress)
                readCount = ReadAllBytesFromStream(gzs, resultdata)
            End Using
        End Using

        ' Trims the 1 MiB buffer to the bytes actually read. A readCount of 0 gives an empty
        ' array.
        ReDim Preserve resultdata(readCount - 1)

        Return resultdata
    End Function

#End Region

#Region "-- Firmware Flashing"

#Region "-- Old firmware code (Bx3240)"

    ''' <summary>
    ''' Requests the device's 32-byte crypt key (command 196/132) up to 10 times. The first
    ''' successful reply fills the 32-byte result. After 10 failures an empty array is returned,
    ''' which LoadBx3240Firmware then treats as a failed load.
    ''' </summary>
    Private Function ReadBx3240CryptKey(handle As MonoUsbDeviceHandle) As Byte()
        Dim outSize As Byte
        Dim buf = New Byte(&H100 - 1) {}

        Dim result As Byte() = New Byte(&H20 - 1) {}
        ' get crypt key
        For i As Integer = 1 To 10
            Dim cryptSuccess As Boolean = BxUsbMetaData.SendBxCommand(handle, 196, 132, buf, outSize)
            If cryptSuccess Then
                Array.Copy(buf, result, outSize)
                Return result
            End If
        Next

        Return New Byte(-1) {}
    End Function


    ' loads the bx3240 firmware and optionaly sets the serial number.
    Private Function LoadBx3240Firmware(handle As MonoUsbDeviceHandle, firmwarePath As String, cryptKey As Byte(), newSerial As String) As Byte()
        BxConsoleUtil.PrintProgressMessage("Loading Firmware", 0)

        Dim buf = New Byte(&H100 - 1) {}
        Dim fw As Byte() = Nothing
        Dim outSize As Byte

        If cryptKey.Length > 0 Then
            fw = DecryptFirmware(firmwarePath, cryptKey)

            If String.IsNullOrEmpty(newSerial) Then
                ' With no serial given, the device's own serial is read. The first reply byte is
                ' skipped and the remaining outSize - 1 bytes are decoded as code page 1252.
                If BxUsbMetaData.SendBxCommand(handle, 193, 132, buf, outSize) Then newSerial = Encoding.GetEncoding(1252).GetString(buf, 1, outSize - 1)
            End If

            ' set serial number in Firmware
            Dim serial As Byte() = Encoding.ASCII.GetBytes(newSerial)
            Dim serialBuf As Byte() = New Byte(&H100 - 1) {}
            For i As Integer = 0 To serialBuf.Length - 1
                serialBuf(i) = 255
            Next
            Array.Copy(serial, serialBuf, serial.Length)
            serialBuf(serial.Length) = 0
            Array.Copy(serialBuf, 0, fw, &H3FA0, serial.Length + 1)

            BxConsoleUtil.PrintOKMessage("Loading Firmware")
        Else
            BxUtil.LogUsbError("FAILED Loading Firmware")
            fw = Nothing
        End If

        Return fw
    End Function

    ' programms the bx3240 firmware and optionaly sets the serial number.
    Private Sub FlashBx3240(handle As MonoUsbDeviceHandle, firmwarePath As String, cryptkey As Byte(), Optional newSerial As String = "")
        Dim fw As Byte() = LoadBx3240Firmware(handle, firmwarePath, cryptkey, newSerial)

        If fw IsNot Nothing Then

            ' run bootloader
            BxConsoleUtil.PrintProgressMessage(StrRunBootloader, 0)
            Dim written As Integer

            ' A single byte 85 (0x55) on bulk endpoint 1 switches to the bootloader. The steps
            ' below run even if this transfer fails.
            If MonoUsbApi.BulkTransfer(handle, 1, New Byte() {85}, 1, written, 1000) = MonoUsbError.Success AndAlso written = 1 Then
                BxConsoleUtil.PrintOKMessage(StrRunBootloader)
            Else
                BxUtil.LogUsbError("FAILED Run Bootloader")
            End If

            ' Read Software Security Bit
            BxConsoleUtil.PrintProgressMessage("Software Security Check", 0)
            Dim sswBit As Byte
            ' Software security byte values: 0xFF reports no security, 0xFE write security, and
            ' 0xFC is the value this method writes after programming. A failed read aborts the
            ' whole flash.
            If Dfu.TryReadConfigByte(handle, DfuConfigByte.SSB, sswBit) Then
                Select Case sswBit
                    Case &HFF
                        BxConsoleUtil.PrintOKMessage("Software Security Check (NO SECURITY)")
                    Case &HFE
                        BxConsoleUtil.PrintOKMessage("Software Security Check (WRITE SECURITY)")
                    Case &HFC
                        BxConsoleUtil.PrintOKMessage("Software Security Check")
                    Case Else
                        BxConsoleUtil.PrintOKMessage("Software Security Check (???)")
                End Select
            Else
                BxUtil.LogUsbError("Checking Software Security failed")
                Return
            End If

            'read hardware security Byte
            BxConsoleUtil.PrintProgressMessage("Hardware Security Check", 0)
            Dim hswBit As Byte
            ' 0x7B is the hardware byte value that is accepted without a note. Any other value is
            ' still accepted but shown in hex.
            If Dfu.TryReadConfigByte(handle, DfuConfigByte.HSB, hswBit) Then
                If hswBit = &H7B Then
                    BxConsoleUtil.PrintOKMessage("Hardware Security Check")
                Else
                    BxConsoleUtil.PrintOKMessage(String.Format("Hardware Security Check (0x{0:X2})", hswBit))
                End If
            Else
                BxUtil.LogUsbError("FAILED Hardware Security Check")
                Return
            End If

            Dim eraseOk As Boolean = False
            ' erase target
            BxConsoleUtil.PrintProgressMessage("Erase MCU", 0)
            ' With no software security (0xFF), the four flash blocks are erased one after
            ' another, with progress at 20/40/60 percent, and the chain stops at the first failing
            ' block. In every other state a single erase-all request is used.
            If sswBit = &HFF Then
                Dim block0ErrFree = Dfu.EraseFlashMemory(handle, DfuErasePart.Block0)
                If block0ErrFree Then
                    BxConsoleUtil.PrintProgressMessage("Erase MCU", 20)
                    Dim block1ErrFree = Dfu.EraseFlashMemory(handle, DfuErasePart.Block1)
                    If block1ErrFree Then
                        BxConsoleUtil.PrintProgressMessage("Erase MCU", 40)
                        Dim block2ErrFree = Dfu.EraseFlashMemory(handle, DfuErasePart.Block2)
                        If block2ErrFree Then
                            BxConsoleUtil.PrintProgressMessage("Erase MCU", 60)
                            Dim block3ErrFree = Dfu.EraseFlashMemory(handle, DfuErasePart.Block3)
                            If block3ErrFree Then
                                eraseOk = True
                            End If
                        End If
                    End If
                End If
            Else
                eraseOk = Dfu.EraseFlashMemory(handle, DfuErasePart.All)
            End If

            If Not eraseOk Then
                BxUtil.LogUsbError("FAILED Erase MCU")
            Else
                BxConsoleUtil.PrintOKMessage("Erase MCU")
            End If

            ' programm flash
            BxConsoleUtil.PrintProgressMessage("Programming MCU", 0)
            Dim fwLen As Integer = fw.Length
            Dim progOk As Boolean = True
            Dim frameLen As Integer
            Dim firmwareOffset As Integer = 0
            Dim progPercent As Integer

            ' Sends 1024-byte (0x400) frames at increasing offsets until the image is done or a
            ' frame fails. For example, a 16384-byte image gives 16 frames, and after the first
            ' one the progress is 1024 / 16384 * 100 = 6.25, shown as 6.
            Do While progOk AndAlso fwLen > 0
                frameLen = Math.Min(fwLen, &H400)

                progOk = Dfu.ProgramFirmwareFrame(handle, fw, firmwareOffset, frameLen)

                firmwareOffset += frameLen
                fwLen -= frameLen

                progPercent = CInt(CDbl(fw.Length - fwLen) / CDbl(fw.Length) * 100)
                BxConsoleUtil.PrintProgressMessage("Programming MCU", progPercent)
            Loop
            BxConsoleUtil.PrintOKMessage("Programming MCU")

            ' Set SSW Byte
            If Not Dfu.WriteConfigurationByte(handle, DfuConfigByte.SSB, &HFC) Then
                BxUtil.LogUsbError("Failed to set SSB")
            End If

            ' Read Software Security Bit
            BxConsoleUtil.PrintProgressMessage("Software Security Check", 0)
            If Dfu.TryReadConfigByte(handle, DfuConfigByte.SSB, sswBit) Then
                Select Case sswBit
                    Case &HFF
                        BxConsoleUtil.PrintOKMessage("Software Security Check (NO SECURITY)")
                    Case &HFE
                        BxConsoleUtil.PrintOKMessage("Software Security Check (WRITE SECURITY)")
                    Case &HFC
                        BxConsoleUtil.PrintOKMessage("Software Security Check")
                    Case Else
                        BxConsoleUtil.PrintOKMessage("Software Security Check (???)")
                End Select
            Else
                BxUtil.LogUsbError("Checking Software Security failed")
                Return
            End If

            'read hardware security Byte
            BxConsoleUtil.PrintProgressMessage("Hardware Security Check", 0)
            If Dfu.TryReadConfigByte(handle, DfuConfigByte.HSB, hswBit) Then
                If hswBit = &H7B Then
                    BxConsoleUtil.PrintOKMessage("Hardware Security Check")
                Else
                    BxConsoleUtil.PrintOKMessage(String.Format("Hardware Security Check (0x{0:X2})", hswBit))
                End If
            Else
                BxUtil.LogUsbError("FAILED Hardware Security Check")
                Return
            End If

            BxConsoleUtil.PrintProgressMessage("Programmer Restart", 0)
            ' Restart uses two DFU downloads, the three-byte request and then a zero-length one,
            ' each with a 2000 ms timeout. AndAlso means the second is only sent if the first
            ' succeeds.
            Dim transitionAddress As Byte() = New Byte() {4, 3, 0}
            If Dfu.DfuDnload(handle, 0, CShort(transitionAddress.Length), transitionAddress, 2000) AndAlso Dfu.DfuDnload(handle, 0, 0, New Byte() {}, 2000) Then
                BxConsoleUtil.PrintOKMessage("Programmer Restart")
            Else
                BxUtil.LogUsbError("Programmer Restart")
            End If
        End If
    End Sub

    'Flash Devicetype
    Private Function FlashBx3240Device(targetUsbProfile As MonoUsbProfile, firmwarePath As String, cryptkey As Byte(), Optional newSerial As String = "") As Boolean

        BxConsoleUtil.PrintProgressMessage("Open USB Device Handle", 0)
        Using h As MonoUsbDeviceHandle = targetUsbProfile.OpenDeviceHandle()
            If h.IsInvalid Then
                Console.Error.WriteLine("Failed Open USB Device Handle")
                Return False
            Else
                BxConsoleUtil.PrintOKMessage("Open USB Device Handle")

                BxConsoleUtil.PrintProgressMessage("Reset USB Device", 0)
                ' A reset right after opening gives the following configuration and claim a device
                ' in its initial state.
                If MonoUsbApi.ResetDevice(h) = 0 Then
                    BxConsoleUtil.PrintOKMessage("Reset USB Device")
                Else
                    BxUtil.LogUsbError("FAILED Reset USB Device")
                    Return False
                End If

                BxConsoleUtil.PrintProgressMessage("SetConfiguration", 0)
                If MonoUsbApi.SetConfiguration(h, 1) <> 0 Then
                    Return False
                End If


                BxConsoleUtil.PrintProgressMessage("Claim Interface", 0)
                If MonoUsbApi.ClaimInterface(h, 0) = 0 Then
                    BxConsoleUtil.PrintOKMessage("Claim Interface")

                    ' read crypt key
                    If cryptkey Is Nothing Then
                        cryptkey = ReadBx3240CryptKey(h)
                    End If

                    ' flash firmware
                    FlashBx3240(h, firmwarePath, cryptkey, newSerial)

                    'release interface
                    If MonoUsbApi.ReleaseInterface(h, 0) = 0 Then
                        BxConsoleUtil.PrintOKMessage("Released Interface(0)")
                    Else
                        BxUtil.LogUsbError("FAILED to release Interface 0")
                    End If
                Else
                    BxUtil.LogUsbError("FAILED Claiming Interface")
                End If

                ' Closed explicitly so that "Closed Device Handle" is printed. The Using block
                ' still disposes the handle afterwards.
                h.Close()
                BxConsoleUtil.PrintOKMessage("Closed Device Handle")
            End If
        End Using
        BxConsoleUtil.PrintOKMessage("Firmware update successfull")
        Console.ForegroundColor = ConsoleColor.Red
        Console.WriteLine("Please unplug and reconnect the usb device to finish the update!")
        Console.ResetColor()
        Return True
    End Function
#End Region

#Region "-- New BX48/I2/II firmware update code"

    ''' <summary>
    ''' Host-to-device vendor control transfer (0x40) with request 0xA0 to internal RAM. The address
    ''' is converted to Int16 through its bytes so values ≥ 0x8000 keep their bits; for example,
    ''' 0xE600 becomes -6656 instead of overflowing. Success means the full length was transferred.
    ''' </summary>
    Private Function CypressWriteRam(handle As MonoUsbDeviceHandle, address As UShort, data As Byte(), length As Integer) As Boolean
        Return MonoUsbApi.ControlTransfer(handle, &H40, RW_INTERNAL, BitConverter.ToInt16(BitConverter.GetBytes(address), 0), 0, data, CShort(length), 1000) = length
    End Function

    ''' <summary>
    ''' Writes one byte to CPUCS: 1 holds the CPU in reset, and 0 lets it run the RAM contents.
    ''' </summary>
    Private Function CypressCpuReset(handle As MonoUsbDeviceHandle, doReset As Boolean) As Boolean
        Dim data As Byte() = New Byte(0) {CByte(If(doReset, 1, 0))}
        Return CypressWriteRam(handle, CPUCS_ADDR, data, 1)
    End Function

    ''' <summary>
    ''' Copies the slice data(offset .. offset + length - 1) into its own buffer and writes it at
    ''' the given EEPROM address with the memory request. The whole slice must be transferred for
    ''' success.
    ''' </summary>
    Private Function CypressWriteEeprom(handle As MonoUsbDeviceHandle, address As UShort, data As Byte(), offset As Integer, length As Integer) As Boolean
        Dim eepromData As Byte() = New Byte(length - 1) {}
        Array.Copy(data, offset, eepromData, 0, length)

        Return MonoUsbApi.ControlTransfer(handle, &H40, RW_MEMORY, CShort(address), 0, eepromData, CShort(length), 1000) = length
    End Function

    ''' <summary>
    ''' Single-byte EEPROM write with a longer 5000 ms timeout.
    ''' </summary>
    Private Function CypressWriteEepromByte(handle As MonoUsbDeviceHandle, address As UShort, data As Byte) As Boolean
        Dim buf As Byte() = {data}

        Return MonoUsbApi.ControlTransfer(handle, &H40, RW_MEMORY, CShort(address), 0, buf, 1, 5000) = 1
    End Function

    ''' <summary>
    ''' Loads a stage1 loader (Vend_Ax / VID=0x04B4 PID=0x8613) hex file
    ''' into Cypress SRAM and releases the CPU.
    ''' </summary>
    Private Function LoadStage1Loader(handle As MonoUsbDeviceHandle, hexFilePath As String) As Boolean

        ' Reset CPU so we can safely write to SRAM
        If Not CypressCpuReset(handle, True) Then
            BxUtil.LogUsbError("Failed to reset Cypress CPU")
            Return False
        End If

        ' Load the hex file
        Dim fwData As Byte() = New Byte(-1) {}
        Try
            ' A hex file that cannot be parsed raises an exception here, which is mapped to
            ' Nothing and reported like an empty image.
            BxInOutIntelHex.LoadIntelHexFile(hexFilePath, fwData, 0, False, 255, 0, 0)
        Catch ex As Exception
            ' a malformed hex file counts as not loaded
            fwData = Nothing
        End Try

        If fwData Is Nothing OrElse fwData.Length = 0 Then
            BxUtil.LogUsbError("Failed to load stage1 loader hex file")
            Return False
        End If

        ' Program SRAM - write only non-0xFF blocks
        Const chunkSize As Integer = &H40
        Dim addr As Integer = 0
        Dim length As Integer = Math.Min(fwData.Length, &H4000)

        Do While addr < length
            Dim len As Integer = Math.Min(chunkSize, length - addr)

            ' Check if block contains non-0xFF data
            Dim hasData As Boolean = False
            For n As Integer = 0 To len - 1
                If fwData(addr + n) <> &HFF Then
                    hasData = True
                    Exit For
                End If
            Next

            If hasData Then
                Dim chunkBuf As Byte() = New Byte(len - 1) {}
                Array.Copy(fwData, addr, chunkBuf, 0, len)

                If Not CypressWriteRam(handle, CUShort(addr), chunkBuf, len) Then
                    BxUtil.LogUsbError("Failed to write stage1 loader at address 0x{0:X4}", addr)
                    Return False
                End If
            End If

            addr += chunkSize
        Loop

        ' Release reset so CPU executes the stage1 loader
        If Not CypressCpuReset(handle, False) Then
            BxUtil.LogUsbError("Failed to release Cypress CPU from reset")
            Return False
        End If

        ' Wait for device to re-enumerate with Vend_Ax PID
        System.Threading.Thread.Sleep(500)

        Return True
    End Function

    ''' <summary>
    ''' Updates the Cypress CY7C68013A EEPROM using the stage1 loader approach:
    ''' 1. Load Vend_Ax stage1 loader hex into Cypress SRAM
    ''' 2. Wait for re-enumeration as VID=0x04B4 PID=0x8613
    ''' 3. Write the EEPROM image via vendor requests (0xA2/0xA3)
    ''' </summary>
    ''' <param name="profile">The USB device profile.</param>
    ''' <param name="firmwareBox">The Firmware Box instance for reading FPGA config data.</param>
    ''' <param name="newSerial">The new serial number.</param>
    ''' <param name="isRecovery">If True, a loader that does not appear is reported as failure.</param>
    Private Function UpdateCypressCY7C68013A(profile As MonoUsbProfile, firmwareBox As Bx48FirmwareContainer, newSerial As String, Optional isRecovery As Boolean = False) As Boolean

        If firmwareBox.CypressFirmware Is Nothing Then
            ' this firmaware part is missing. This update is not possible.
            Throw New ArgumentNullException("firmwareBox")
        End If

        ' set new serial number into firmware
        BxUtil.WriteStringIntoByteArray(newSerial, firmwareBox.CypressFirmware, &H39D8)

        ' Find the compiled stage1 loader (Vend_Ax) hex file
        Dim stage1HexPath As String = IO.Path.Combine(IO.Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly().Location), IO.Path.Combine("firmware", IO.Path.Combine(".CYFX", "Vend_Ax.hex")))

        If Not IO.File.Exists(stage1HexPath) Then
            BxUtil.LogUsbError("Stage1 loader not found: " & stage1HexPath)
            Return False
        End If

        BxConsoleUtil.PrintProgressMessage("Programming Cypress EEPROM", 0)

        Dim success As Boolean = False

        ' Step 1: Load stage1 loader hex into Cypress SRAM
        Using handle As MonoUsbDeviceHandle = profile.OpenDeviceHandle()
            If handle.IsInvalid Then
                BxUtil.LogUsbError("Failed to open device handle for EEPROM programming")
                Return False
            End If

            If MonoUsbApi.ClaimInterface(handle, 0) <> 0 Then
                BxUtil.LogUsbError("Failed to claim interface 0 for EEPROM programming")
                Return False
            End If

            ' A Return inside Try still runs Finally (release interface 0) and then the Using
            ' disposal of the handle.
            Try
                BxConsoleUtil.PrintProgressMessage("Programming Cypress EEPROM", 10)

                If Not LoadStage1Loader(handle, stage1HexPath) Then
                    BxUtil.LogUsbError("Failed to load Vend_Ax loader")
                    Return False
                End If
            Finally
                MonoUsbApi.ReleaseInterface(handle, 0)
            End Try
        End Using

        ' Step 2: Wait for the device to re-enumerate with Vend_Ax PID.
        System.Threading.Thread.Sleep(3000)

        Dim profileList As New MonoUsbProfileList()
        Dim bootloaderProfile As MonoUsbProfile = Nothing

        ' 5 iterations of 1000ms after the initial 3s
        For retry As Integer = 0 To 4
            profileList.Refresh(BxUtil.Session)

            ' Look for Vend_Ax boot loader: VID=0x04B4 PID=0x8613
            For Each p As MonoUsbProfile In profileList.GetList()
                ' The IDs are masked to 16 bits before comparison, so they are compared as
                ' unsigned values whatever type the descriptor uses.
                Dim vid As Integer = p.DeviceDescriptor.VendorID And &HFFFFUS
                Dim pid As Integer = p.DeviceDescriptor.ProductID And &HFFFFUS

                If vid = &H4B4 AndAlso pid = &H8613 Then
                    bootloaderProfile = p
                    Exit For
                End If
            Next

            If bootloaderProfile IsNot Nothing Then Exit For
            System.Threading.Thread.Sleep(1000)
        Next

        ' Only recovery mode treats a missing loader as failure. A normal update returns True and
        ' leaves the EEPROM as it is.
        If bootloaderProfile Is Nothing Then
            If isRecovery Then
                ' In recovery mode, the Vend_Ax loader MUST appear for EEPROM programming.
                BxUtil.LogUsbError("Device did not re-enumerate for EEPROM programming.")
                profileList.Close()
                Return False
            Else
                ' The Vend_Ax loader did not appear. This may be because the Cypress
                ' firmware is already programmed. This is not treated as an error.
                Console.WriteLine("Device did not re-enumerate for EEPROM programming - skipping.")
                Console.WriteLine("This may be normal if the Cypress firmware is already up to date.")
                profileList.Close()
                Return True ' Skip EEPROM programming - not an error
            End If
        End If

        ' Step 3: Write the EEPROM image via vendor requests (0xA2/0xA3)
        Using handle As MonoUsbDeviceHandle = bootloaderProfile.OpenDeviceHandle()
            If handle.IsInvalid Then
                BxUtil.LogUsbError("Failed to open device handle for EEPROM write")
                profileList.Close()
                Return False
            End If

            If MonoUsbApi.ClaimInterface(handle, 0) <> 0 Then
                BxUtil.LogUsbError("Failed to claim interface 0 for EEPROM write")
                profileList.Close()
                Return False
            End If

            Try
                ' Build the EEPROM image
                Dim eepromImage As Byte() = BuildEepromImage(firmwareBox.CypressFirmware)

                ' Determine which address the Vend_Ax loader answers on.
                Dim loaderVersionBuf(0) As Byte
                Dim dacAddr As Byte = 0
                ' Device-to-host vendor reads (0xC0) of one byte probe which request code, 0xA2 or
                ' 0xA3, the loader answers. 0xA2 is used if neither answers.
                If MonoUsbApi.ControlTransfer(handle, &HC0, &HA2, 0, 0, loaderVersionBuf, 1, 1000) = 1 Then
                    dacAddr = &HA2
                ElseIf MonoUsbApi.ControlTransfer(handle, &HC0, &HA3, 0, 0, loaderVersionBuf, 1, 1000) = 1 Then
                    dacAddr = &HA3
                End If

                ' If the loader did not answer, assume the default address
                If dacAddr = 0 Then dacAddr = &HA2

                BxConsoleUtil.PrintProgressMessage("Programming Cypress EEPROM", 20)

                Const chunkSize As Integer = 16
                Dim offset As Integer = 0
                Dim totalLength As Integer = eepromImage.Length
                Dim lastPercent As Integer = -1

                Do While offset < totalLength
                    Dim len As Integer = Math.Min(chunkSize, totalLength - offset)

                    ' Write chunk with retry - try the known working address first,
                    ' then fall back to the alternate if it fails.
                    Dim chunkOk As Boolean = False
                    ' Each chunk gets up to 4 rounds, each trying the current request code and
                    ' then the other one, with 200 ms between rounds. A code that works becomes
                    ' the new default, so later chunks try it first.
                    For retry As Integer = 0 To 3
                        If CypressWriteEepromChunk(handle, CUShort(offset), eepromImage, offset, len, dacAddr) Then
                            chunkOk = True
                            Exit For
                        End If
                        ' On failure, try the alternate address
                        Dim altAddr As Byte = If(dacAddr = &HA2, CByte(&HA3), CByte(&HA2))
                        If CypressWriteEepromChunk(handle, CUShort(offset), eepromImage, offset, len, altAddr) Then
                            chunkOk = True
                            dacAddr = altAddr  ' Remember the working address
                            Exit For
                        End If
                        System.Threading.Thread.Sleep(200)
                    Next
                    If Not chunkOk Then
                        BxUtil.LogUsbError("Failed to write EEPROM chunk at offset 0x{0:X4} after retries", offset)
                        profileList.Close()
                        Return False
                    End If

                    offset += len

                    ' Inter-chunk delay for I2C EEPROM write cycle
                    System.Threading.Thread.Sleep(20)

                    ' Update progress only when the percentage changes
                    Dim percent As Integer = 20 + CInt(CDbl(offset) / CDbl(totalLength) * 80)
                    If percent <> lastPercent Then
                        BxConsoleUtil.PrintProgressMessage("Programming Cypress EEPROM", percent)
                        lastPercent = percent
                        Console.Out.Flush()
                    End If
                Loop

                success = True

                BxConsoleUtil.PrintOKMessage("Programming Cypress EEPROM")
            Finally
                MonoUsbApi.ReleaseInterface(handle, 0)
            End Try
        End Using

        profileList.Close()

        Return success
    End Function

    ''' <summary>
    ''' Writes one slice of data at EEPROM address address, which callers set equal to the slice
    ''' offset. The request code defaults to RW_MEMORY (0xA3) but can be replaced by the probed
    ''' 0xA2.
    ''' </summary>
    Private Function CypressWriteEepromChunk(handle As MonoUsbDeviceHandle, address As UShort, data As Byte(), offset As Integer, length As Integer, Optional command As Byte = RW_MEMORY) As Boolean
        Dim buf As Byte() = New Byte(length - 1) {}
        Array.Copy(data, offset, buf, 0, length)

        Return MonoUsbApi.ControlTransfer(handle, &H40, command, CShort(address), 0, buf, CShort(length), 2000) = length
    End Function

    ''' <summary>
    ''' Builds the Cypress EEPROM image from the firmware data:
    ''' - 0xC2 0xB2 header followed by six configuration bytes
    ''' - Firmware data records (length + address + data)
    ''' - Final record 0x80 0x01 0x00 0x00 0x00
    ''' </summary>
    Private Function BuildEepromImage(firmware As Byte()) As Byte()
        ' Length of the firmware without trailing 0xFF bytes
        Dim fwLen As Integer = firmware.Length
        Do While fwLen > 0 AndAlso firmware(fwLen - 1) = &HFF
            fwLen -= 1
        Loop
        If fwLen = 0 Then fwLen = 1

        ' The frame size for the loader
        Const frameSize As Integer = &H3FF

        Using ms As New MemoryStream()
            ' Basic firmware configuration
            ms.WriteByte(&HC2)
            ms.WriteByte(&HB2)
            ms.WriteByte(&H19)
            ms.WriteByte(&H13)
            ms.WriteByte(&H0)
            ms.WriteByte(&H0)
            ms.WriteByte(&H0)
            ms.WriteByte(&H0)

            ' Write the firmware data itself in a series of records
            ' Format: Length (2 bytes, high first) + Address (2 bytes, high first) + Data
            Dim written As Integer = 0
            ' Each record is a big-endian length, then a big-endian load address equal to its
            ' position in the firmware, then the bytes. For example, fwLen 2500 gives records of
            ' 1023 at 0, 1023 at 1023 (address bytes 03 FF) and 454 at 2046.
            Do While written < fwLen
                Dim recLen As Integer = Math.Min(frameSize, fwLen - written)
                ms.WriteByte(CByte((recLen And &HFF00) >> 8))
                ms.WriteByte(CByte(recLen And &HFF))
                ms.WriteByte(CByte((written And &HFF00) >> 8))
                ms.WriteByte(CByte(written And &HFF))
                ms.Write(firmware, written, recLen)
                written += recLen
            Loop

            ' Execute
            ms.WriteByte(&H80)
            ms.WriteByte(&H1)
            ms.WriteByte(&H0)
            ms.WriteByte(&H0)
            ms.WriteByte(&H0)

            Return ms.ToArray()
        End Using
    End Function

    'ENS_BX48_MCU_Control
    Private Function BX48MainMCandFPGAPowerDown(handle As MonoUsbDeviceHandle) As Boolean
        Dim written As Integer
        Dim buf As Byte() = {&HD0}
        Dim rb As Byte() = New Byte(&H40 - 1) {}
        Dim br As Boolean = False
        If MonoUsbApi.BulkTransfer(handle, BX48HardwareDataOut, buf, buf.Length, written, 1000) = MonoUsbError.Success Then
            br = (MonoUsbApi.BulkTransfer(handle, Bx48HardwareDataIn, rb, rb.Length, written, 1000) = MonoUsbError.Success)
            If (br AndAlso Not written = 2) OrElse (rb(0) <> &HD0 Or rb(1) <> &H5A) Then br = False
        End If

        Return br
    End Function

    'ENS_BX48_MCU_Control
    Private Function BX48StartPowerUpSequence(handle As MonoUsbDeviceHandle) As Boolean
        Dim written As Integer
        Dim buf As Byte() = {&HD1}
        Dim rb As Byte() = New Byte(&H40 - 1) {}
        Dim br As Boolean = False
        If MonoUsbApi.BulkTransfer(handle, BX48HardwareDataOut, buf, buf.Length, written, 1000) = MonoUsbError.Success Then
            br = (MonoUsbApi.BulkTransfer(handle, Bx48HardwareDataIn, rb, rb.Length, written, 1000) = MonoUsbError.Success)
            If (br AndAlso Not written = 2) OrElse (rb(0) <> &HD1 Or rb(1) <> &H5A) Then br = False
        End If

        Return br
    End Function

    ' Altera erase and start config
    Public Function EraseAlteraFPGAConfiguration(handle As MonoUsbDeviceHandle) As Boolean
        Dim rb As Byte() = New Byte(63) {}
        Dim sb As Byte() = New Byte(0) {&HE1}

        MonoUsbApi.ResetDevice(handle)

        ' Power down MCU and FPGA
        If Not BX48MainMCandFPGAPowerDown(handle) Then
            Console.WriteLine("Failed to power down MCU and FPGA")
            Return False
        End If

        Dim written As Integer
        ' result stands for failure here: it is set only when the erase is reported as failed, and
        ' the method returns Not result.
        Dim result As Boolean

        Dim sw As New Stopwatch()
        sw.Start()

        Dim reportedC As Integer
        Dim percent As Integer
        Dim lastPercent As Integer
        ' Erase Altera FPGA Configuration
        If MonoUsbApi.BulkTransfer(handle, BX48HardwareDataOut, sb, sb.Length, written, 1000) = MonoUsbError.Success Then
            Do
                ' Read errors, wrong lengths and foreign tags do not end the loop; it goes on
                ' reading until a 0x55, 0x5A or other E1 reply arrives.
                If Not MonoUsbApi.BulkTransfer(handle, Bx48HardwareDataIn, rb, rb.Length, written, 1000) = MonoUsbError.Success Then Continue Do ' try again
                If Not written = 2 Then Continue Do ' ok try again
                If Not rb(0) = &HE1 Then Continue Do ' try again
                If rb(1) = &H55 Then
                    reportedC += 1
                    ' Progress is the count of 0x55 replies divided by 41, capped at 99 so that
                    ' 100 stays for completion. For example, 20 replies give 48.78, shown as 49.
                    percent = CInt(reportedC / 41 * 100)
                    percent = Math.Min(percent, 99)
                    If percent > lastPercent Then
                        lastPercent = percent
                        BxConsoleUtil.PrintProgressMessage("Erasing FPGA", percent)
                    End If

                    Continue Do ' ok try again
                End If
                If rb(1) = &H5A Then
                    ' ok
                    sw.Stop()
                    BxConsoleUtil.PrintOKMessage("Erasing FPGA", sw.Elapsed)
                    Exit Do
                End If

                ' not ok
                result = True
                Exit Do
            Loop
        End If

        If BX48StartPowerUpSequence(handle) Then
            Return Not result
        Else
            Return False
        End If
    End Function

    ' programs the FPGA configuration in 32 byte chunks
    Public Function ProgramAlteraFPGAConfiguration(handle As MonoUsbDeviceHandle, fpgaConfigData As Byte(), Optional offset As Integer = 0, Optional byteCount As Integer = 524288) As Boolean
        Dim written As Integer
        Dim rb As Byte() = New Byte(63) {}
        Dim sb As Byte() = New Byte(37) {}


        ' Power down MCU and FPGA
        BX48MainMCandFPGAPowerDown(handle)

        Dim result As Boolean

        ' The bit reversal is applied to a private copy, so the caller's array keeps its original
        ' bit order.
        Dim cfgword(fpgaConfigData.Length - 1) As Byte
        Array.Copy(fpgaConfigData, cfgword, cfgword.Length)
        BxUtil.BitReverser(cfgword)

        Dim sw As New Stopwatch()
        sw.Start()

        ' program chunk by chunk
        Dim percent As Integer
        Dim lastPercent As Integer
        Do
            sb(0) = &HE2                                    ' Hardware Tag
            ' The offset is written big-endian. For example, offset 0x1A20 is written as 00 00 1A
            ' 20.
            sb(1) = CByte((offset >> 24) And &HFF)          ' Data Offset
            sb(2) = CByte((offset >> 16) And &HFF)          ' Data Offset
            sb(3) = CByte((offset >> 8) And &HFF)           ' Data Offset
            sb(4) = CByte(offset And &HFF)                  ' Data Offset
            sb(5) = &H20                                    ' 32 Bytes
            Array.Copy(cfgword, offset, sb, 6, &H20)        ' Program Data

            If MonoUsbApi.BulkTransfer(handle, BX48HardwareDataOut, sb, sb.Length, written, 1000) = MonoUsbError.Success AndAlso
                (MonoUsbApi.BulkTransfer(handle, Bx48HardwareDataIn, rb, rb.Length, written, 1000) = MonoUsbError.Success AndAlso Not written = 2 OrElse (rb(0) <> &HE2 Or rb(1) <> &H5A)) Then
                result = True
                Exit Do
            End If

            ' Progress is offset / byteCount and is printed only when the rounded percentage goes
            ' up.
            percent = CInt(CDbl(offset) / byteCount * 100)
            If percent > lastPercent Then
                BxConsoleUtil.PrintProgressMessage("Programming FPGA", percent)
                lastPercent = percent
            End If

            offset += &H20
        Loop While offset < byteCount

        sw.Stop()
        BxConsoleUtil.PrintOKMessage("Programming FPGA", sw.Elapsed)

        BX48StartPowerUpSequence(handle)

        Return Not result
    End Function


    ''' <summary>
    ''' Erases MCU flash pages with command 0x01 (4-byte big-endian address plus a 0 byte), stepping
    ''' down from 0xFBFF by 1024 while the address is ≥ 0x3FF. That makes 63 commands. The displayed
    ''' percentage is capped at 100 and already reaches it after 14 pages.
    ''' </summary>
    Private Function EraseC8051F132(handle As MonoUsbDeviceHandle) As Boolean
        Dim t As Byte() = New Byte(64) {}
        Dim cmd As Byte() = New Byte(38) {}
        Dim read As Integer
        Dim erasedPages As Integer = 0

        Dim sw As New Stopwatch()
        sw.Start()
        Dim page As Integer = &HFBFF
        Do
            BxConsoleUtil.PrintProgressMessage("Erasing MCU", CInt(Math.Min(erasedPages / 14 * 100, 100)))

            cmd(0) = &H1                                ' erase page
            cmd(1) = CByte((page >> 24) And &HFF)       ' Page Address
            cmd(2) = CByte((page >> 16) And &HFF)       ' Page Address
            cmd(3) = CByte((page >> 8) And &HFF)        ' Page Address
            cmd(4) = CByte(page And &HFF)               ' Page Address
            cmd(5) = &H0                                '  not last page mark

            If MonoUsbApi.BulkTransfer(handle, Bx48MethodDataRequestEndpoint, cmd, 6, read, 1000) = MonoUsbError.Success Then
                ' Each page reply must be exactly 2 bytes and start with 0x01, otherwise the sent
                ' command and the received bytes are printed and the erase fails.
                If Not MonoUsbApi.BulkTransfer(handle, Bx48ReadDataResponseEndpoint, t, 2, read, 1000) = MonoUsbError.Success OrElse Not read = 2 OrElse Not t(0) = &H1 Then
                    Console.WriteLine()
                    Dim sMsg As String = "Error while erasing main controller flash!" & Environment.NewLine
                    sMsg &= "Send: " & BitConverter.ToString(cmd) & vbCrLf
                    sMsg &= "Received: " & BitConverter.ToString(t, 0, read)
                    Console.Error.WriteLine(sMsg)
                    Return False
                End If
            End If

            erasedPages += 1
            page += -1024
        Loop While page >= &H3FF

        sw.Stop()
        BxConsoleUtil.PrintOKMessage("Erasing MCU", sw.Elapsed)

        Return True
    End Function

    ''' <summary>
    ''' Writes the first 0xFC00 (64512) bytes of rawFirmware with command 0x02 as 39-byte packets: a
    ''' 4-byte big-endian offset, a 0 byte, the length 32 and the data. That is 2016 packets.
    ''' rawFirmware must be at least 64512 bytes long.
    ''' </summary>
    Private Function ProgramSilabsC8051F132(handle As MonoUsbDeviceHandle, rawFirmware As Byte()) As Boolean
        Dim loadedBytes As Integer = 0
        Dim t As Byte() = New Byte(64) {}
        Dim read As Integer
        Dim lastPercent As Integer


        Dim maxWriteLength As Byte = &H20

        Dim cmd As Byte() = New Byte(6 + maxWriteLength) {}
        Dim percent As Integer

        Dim sw As New Stopwatch()
        sw.Start()
        Do
            ' Limits the last packet to the bytes left below 0xFC00. Because 0xFC00 is a multiple
            ' of 32, every packet here is a full 32 bytes.
            maxWriteLength = CByte(Math.Min(maxWriteLength, &HFC00 - loadedBytes))
            cmd(0) = &H2
            cmd(1) = CByte((loadedBytes >> 24) And &HFF)
            cmd(2) = CByte((loadedBytes >> 16) And &HFF)
            cmd(3) = CByte((loadedBytes >> 8) And &HFF)
            cmd(4) = CByte(loadedBytes And &HFF)
            cmd(5) = 0
            cmd(6) = maxWriteLength
            Array.Copy(rawFirmware, loadedBytes, cmd, 7, CInt(maxWriteLength))

            If MonoUsbApi.BulkTransfer(handle, Bx48MethodDataRequestEndpoint, cmd, cmd.Length, read, 1000) = MonoUsbError.Success Then
                If Not MonoUsbApi.BulkTransfer(handle, Bx48ReadDataResponseEndpoint, t, 2, read, 1000) = MonoUsbError.Success OrElse Not read = 2 OrElse Not t(0) = &H2 Then
                    Dim sMsg As String = "Error while programming main controller flash!" & Environment.NewLine
                    sMsg &= "Send: " & BitConverter.ToString(cmd, 0, 7) & Environment.NewLine
                    sMsg &= "Received: " & BitConverter.ToString(t, 0, read)
                    Console.Error.WriteLine(sMsg)
                    Return False

                End If
            End If
            loadedBytes += CInt(maxWriteLength)

            percent = CInt(CDbl(loadedBytes) / 64512 * 100)
            If percent > lastPercent Then
                BxConsoleUtil.PrintProgressMessage("Programming MCU", percent)
                lastPercent = percent
            End If

        Loop While loadedBytes < &HFC00

        sw.Stop()
        BxConsoleUtil.PrintOKMessage("Programming MCU", sw.Elapsed)

        Return True
    End Function

    ''' <summary>
    ''' Starts the MCU bootloader (tag 0xD2 on endpoint 1, expecting D2 5A), erases, programs, and
    ''' sends command 0x0F. Erase and program failures end the whole process with exit code -1
    ''' instead of returning False. The result only reports whether a reply to 0x0F was read.
    ''' </summary>
    Private Function UpdateC8051F132Firmware(handle As MonoUsbDeviceHandle, firmwareBox As Bx48FirmwareContainer) As Boolean
        Dim cmd As Byte() = New Byte(38) {}
        Dim returndata As Byte() = New Byte(64) {}
        Dim result As Boolean
        Dim read As Integer
        Dim bootloaderStarted As Boolean = False

        BxConsoleUtil.PrintOKMessage("Starting MCU boot loader.")
        If MonoUsbApi.BulkTransfer(handle, 1, New Byte() {210}, 1, read, 1000) = MonoUsbError.Success Then
            Dim returnBuffer(63) As Byte
            If MonoUsbApi.BulkTransfer(handle, &H1 Or &H80, returnBuffer, returnBuffer.Length, read, 1000) = MonoUsbError.Success Then
                ' Bitwise And evaluates all three checks; every one must hold for the bootloader
                ' to count as started.
                bootloaderStarted = read = 2 And returnBuffer(0) = &HD2 And returnBuffer(1) = &H5A
            End If

        End If

        If Not bootloaderStarted Then
            Console.Error.WriteLine("Failed to start the bootloader of the BX48.")
            Return False
        End If


        If Not EraseC8051F132(handle) Then
            Environment.Exit(-1)
        End If

        ' The MCU image is copied, so the container's array is not passed to the programming loop.
        Dim silabsFirmware As Byte() = New Byte(firmwareBox.SilabsFirmware.Length - 1) {}
        Array.Copy(firmwareBox.SilabsFirmware, silabsFirmware, silabsFirmware.Length)

        If Not ProgramSilabsC8051F132(handle, silabsFirmware) Then
            Environment.Exit(-1)
        End If
        BxConsoleUtil.PrintOKMessage("Stopped MCU boot loader.")

        cmd(0) = &HF
        If MonoUsbApi.BulkTransfer(handle, Bx48MethodDataRequestEndpoint, cmd, 1, read, 1000) = MonoUsbError.Success Then
            result = MonoUsbApi.BulkTransfer(handle, Bx48ReadDataResponseEndpoint, returndata, returndata.Length, read, 1000) = MonoUsbError.Success
        End If

        Return result
    End Function

    'Serial Number auslesen
    Private Function ReadBx48Serial(handle As MonoUsbDeviceHandle) As String
        Dim buf = New Byte(&H100 - 1) {}
        Dim outSize As Byte
        Dim deviceSerial As String = ""

        BxConsoleUtil.PrintProgressMessage("Reading Device Serial#", 0)
        Dim errCounter As Integer = 0
        Dim success As Boolean = False
        Do
            If BxUsbMetaData.SendBxCommand(handle, 193, 129, buf, outSize) Then
                deviceSerial = Encoding.GetEncoding(1252).GetString(buf, 1, outSize - 1)
            End If

            If Not String.IsNullOrEmpty(deviceSerial) Then
                BxConsoleUtil.PrintOKMessage(Convert.ToString("Reading Device Serial# (") & deviceSerial & ")")
                success = True
            Else
                If errCounter < 3 Then
                    errCounter += 1
                Else
                    BxUtil.LogUsbError("FAILED Reading Device Serial#")
                    success = True
                End If
            End If
        Loop While Not success

        Return deviceSerial
    End Function

#End Region

#Region "-- New Firmware Updater Interface"

    ''' <summary>
    ''' Checks the file name, decrypts and unzips the package, and then flashes either the USB
    ''' controller EEPROM only (recovery) or the FPGA, then the MCU, then the controller EEPROM. The
    ''' EEPROM comes last because loading the stage1 loader replaces the running USB firmware and
    ''' the device re-enumerates under another ID.
    ''' </summary>
    Public Sub FlashBx48Device(profile As MonoUsbProfile, firmwarePath As String, Optional newserial As String = "", Optional recovery As Boolean = False)
        Console.WriteLine("Trying to open path:")
        Console.WriteLine(firmwarePath)

        If Not File.Exists(firmwarePath) Then
            Console.WriteLine("firmware not found error")
            Return
        End If

        ' Only names like "Bx48v123ek.bin" or "Bx48IIv123ek.bin" are accepted: exactly three
        ' digits, matched case-sensitively.
        If Not Regex.IsMatch(Path.GetFileName(firmwarePath), "^Bx48(II)?v\d{3}ek\.bin$") Then
            Console.Error.WriteLine("invalid firmware file error. (Path={0})", firmwarePath)
            Return
        End If

        ' Decrypt + Decompress
        Dim firmwareBox As Bx48FirmwareContainer
        ' Any exception from reading, decrypting, decompressing or building the container is
        ' reported as a file IO error.
        Try
            Dim uncryptedfw As Byte() = DecryptBX48Firmware(firmwarePath)
            Dim bx48fw As New Bx48FirmwareContainer(uncryptedfw)
            firmwareBox = bx48fw

        Catch ex As Exception
            Console.Error.WriteLine("firmware file IO-Error. (Path={0})", firmwarePath)
            Return
        End Try

        Dim userok As Boolean = False

        Dim sw As New Stopwatch()
        sw.Start()

        ' check session
        If BxUtil.Session.IsInvalid Then BxUtil.LogUsbError("USB session is invalid")


        If recovery Then
            ' Cypress EEPROM only mode - no FPGA/MCU programming.
            ' The user can then run flash again for full firmware programming.
            Console.WriteLine("Recovery mode: Programming Cypress EEPROM natively...")
            Dim recResult As Boolean = UpdateCypressCY7C68013A(profile, firmwareBox, newserial, True)
            sw.Stop()
            If recResult Then
                Console.ForegroundColor = ConsoleColor.Green
                Console.WriteLine()
                Console.WriteLine("Cypress EEPROM programming completed successfully.")
                Console.WriteLine("Please unplug and reconnect the USB device.")
                Console.WriteLine("Then run the flash command again to program FPGA and MCU.")
                Console.ResetColor()
            Else
                Console.ForegroundColor = ConsoleColor.Red
                Console.WriteLine()
                Console.WriteLine("Cypress EEPROM programming FAILED.")
                Console.WriteLine("Try power-cycling the device and try again.")
                Console.ResetColor()
            End If
            Return
        End If

        Using handle As MonoUsbDeviceHandle = profile.OpenDeviceHandle()
            If handle.IsInvalid Then
                Console.Error.WriteLine("Failed to create device handle")
            End If

            If MonoUsbApi.ClaimInterface(handle, 0) = 0 Then
                If String.IsNullOrEmpty(newserial) Then
                    newserial = ReadBx48Serial(handle)
                    If String.IsNullOrEmpty(newserial) Then Return
                End If

                ' AndAlso skips programming when erasing fails. The message below is printed when
                ' either FPGA step fails.
                userok = EraseAlteraFPGAConfiguration(handle) AndAlso ProgramAlteraFPGAConfiguration(handle, firmwareBox.AlteraFirmware, 0, 524288)
                If Not userok Then
                    Console.WriteLine("Failed to erase FPGA")
                Else
                    userok = UpdateC8051F132Firmware(handle, firmwareBox)
                End If

                MonoUsbApi.ReleaseInterface(handle, 0)
            End If
            handle.Close()
        End Using

        If userok Then
            ' The controller EEPROM step is not run in recovery mode here (isRecovery False), so a
            ' loader that does not appear counts as success.
            userok = UpdateCypressCY7C68013A(profile, firmwareBox, newserial, False)
        End If

        sw.Stop()


        If userok Then
            BxConsoleUtil.PrintOKMessage("Firmware update successfull", sw.Elapsed)
            Console.ForegroundColor = ConsoleColor.Red
            Console.WriteLine("Please unplug and reconnect the usb device to finish the update!")
        End If
        Console.ResetColor()
    End Sub

#End Region

#Region " -- Flash Device commands --"


    ''' <summary>
    ''' Accepts any device with vendor ID 0x19B2, plus the two early IDs 0x03EB:0x2FFD and
    ''' 0x04B4:0x8613.
    ''' </summary>
    Private Function IsBridalioDevicePredicate(itm As MonoUsbProfile) As Boolean
        Dim vid = itm.DeviceDescriptor.VendorID
        Dim pid = itm.DeviceDescriptor.ProductID
        Dim isBx3240Early = vid = &H3EB AndAlso pid = &H2FFD
        Dim isBx48Early = vid = &H4B4 AndAlso pid = &H8613S
        Return vid = &H19B2 OrElse isBx48Early OrElse isBx3240Early
    End Function

    ''' <summary>
    ''' Filters the profile list with IsBridalioDevicePredicate and returns the first device whose
    ''' bus number and address both match, or Nothing.
    ''' </summary>
    Private Function GetTargetUsbProfile(pl As MonoUsbProfileList, targetUsbBusNumber As Integer, targetUsbDeviceAddress As Integer) As MonoUsbProfile
        ' list all bridalio devices

        Dim szMsg = String.Format("Searching USB device (ID #{0:D3}:{1:D3})", targetUsbBusNumber, targetUsbDeviceAddress)
        BxConsoleUtil.PrintProgressMessage(szMsg, 0)

        Dim devs As List(Of MonoUsbProfile) = pl.GetList().FindAll(AddressOf IsBridalioDevicePredicate)

        Console.WriteLine("Found {0} devices.", devs.Count)

        Dim r As MonoUsbProfile = Nothing
        For Each d As MonoUsbProfile In devs
            If d.BusNumber = targetUsbBusNumber AndAlso d.DeviceAddress = targetUsbDeviceAddress Then
                r = d
                BxConsoleUtil.PrintOKMessage(szMsg)
                Exit For
            End If
        Next

        If r Is Nothing Then
            Console.ForegroundColor = ConsoleColor.Red
            Console.WriteLine("Device ID {0:D3}:{1:D3} not found.", targetUsbBusNumber, targetUsbDeviceAddress)
            Console.ResetColor()
        End If

        Return r
    End Function

    ''' <summary>
    ''' Chooses the flash procedure by product ID alone; the vendor was already checked by
    ''' GetTargetUsbProfile. 16..18 and 0x2FFD use the old flow, 19 the BX48 flow, and 0x8613 BX48
    ''' recovery.
    ''' </summary>
    Private Sub FlashTargetFirmware(targetUsbProfile As MonoUsbProfile, firmwarePath As String, cryptkey As Byte(), Optional newDeviceSerial As String = "")

        If targetUsbProfile Is Nothing Then Return
        Select Case targetUsbProfile.DeviceDescriptor.ProductID
            Case 16 To 18         ' old BX3240
                FlashBx3240Device(targetUsbProfile, firmwarePath, cryptkey, newDeviceSerial)

            Case 19
                ' BX48
                FlashBx48Device(targetUsbProfile, firmwarePath, newDeviceSerial, False)

            Case &H2FFD
                ' For this ID no key can be read from the device here, so the flash only runs with
                ' a caller-supplied key.
                If cryptkey Is Nothing Then
                    Console.WriteLine("For security reasons you need a device key to unbrick this device.")
                    Return
                Else
                    ' Old Bx3240 Firmware
                    FlashBx3240Device(targetUsbProfile, firmwarePath, cryptkey, newDeviceSerial)
                End If

            Case &H8613S
                Dim serial As String = newDeviceSerial
                ' Without a serial, the recovery flash uses '#' followed by the current day, month
                ' and four-digit year (9 characters), since '#' is copied literally by the date
                ' format.
                If String.IsNullOrEmpty(serial) Then serial = DateTime.Now.ToString("#ddMMyyyy")
                FlashBx48Device(targetUsbProfile, firmwarePath, serial, True) 'always use recovery mode

            Case Else
                Console.WriteLine("This device is not supported.")
        End Select
    End Sub

    ''' <summary>
    ''' Entry point: refreshes the USB profile list, picks the device at the given bus and address,
    ''' dispatches by product ID, and then closes the profile and the list. An invalid session is
    ''' only logged.
    ''' </summary>
    Public Sub Flash(usbBusNumber As Integer, usbDeviceNumber As Integer, firmwarePath As String, cryptkey As Byte(), Optional newDeviceSerial As String = "")
        ' check session
        If BxUtil.Session.IsInvalid Then BxUtil.LogUsbError("USB session is invalid!")

        ' list all bridalio devices
        Dim pl As New MonoUsbProfileList()
        pl.Refresh(BxUtil.Session)
        Console.WriteLine("Found {0} devices.", pl.Count)
        Console.WriteLine("Requested Bus Number {0}", usbBusNumber)
        Console.WriteLine("Requested Device Number {0}", usbDeviceNumber)

        ' get target profile for given id
        Dim targetProfile As MonoUsbProfile = GetTargetUsbProfile(pl, usbBusNumber, usbDeviceNumber)

        FlashTargetFirmware(targetProfile, firmwarePath, cryptkey, newDeviceSerial)

        ' The profile is only closed if one was found; GetTargetUsbProfile returns Nothing when no
        ' device matches.
        If targetProfile IsNot Nothing Then targetProfile.Close()
        pl.Close()
    End Sub

#End Region

#End Region

End Class
