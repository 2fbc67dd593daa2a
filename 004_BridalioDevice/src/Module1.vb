Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Security.Cryptography

Module Module1

    Private Sub ShowDeviceList()

        Dim dev As New BxUsbMetaDataList

        ' The switch counts wherever it appears among the arguments, not only after the command.
        If My.Application.CommandLineArgs.Contains("--json") Then

            Console.WriteLine("{")
            Console.WriteLine("  ""devices"": [")
            Dim bFirst As Boolean = True

            ' A comma is written before every element except the first, so the array never ends
            ' with a trailing comma.
            For Each d As BxUsbMetaData In dev
                If Not bFirst Then
                    Console.WriteLine(",")
                End If
                bFirst = False
                Console.WriteLine("    {")
                Console.WriteLine(String.Format("      ""bus_number"": {0},", d.BusNumber))
                Console.WriteLine(String.Format("      ""device_address"": {0},", d.DeviceAddress))
                ' D3 zero-pads both parts; bus 2, address 12 gives "002:012", the form the flash
                ' command accepts.
                Console.WriteLine(String.Format("      ""device_id"": ""{0:D3}:{1:D3}"",", d.BusNumber, d.DeviceAddress))
                Console.WriteLine(String.Format("      ""name"": ""{0}"",", d.Name))
                Console.WriteLine(String.Format("      ""device_type"": ""{0}"",", d.Name))
                Console.WriteLine(String.Format("      ""serial"": ""{0}"",", d.Serial))
                Console.WriteLine(String.Format("      ""hardware_version"": ""{0}"",", d.HardwareVersion))
                Console.WriteLine(String.Format("      ""firmware_version"": ""{0}"",", d.FirmwareVersion))
                Console.WriteLine(String.Format("      ""vendor_id"": {0},", d.VendorID))
                Console.WriteLine(String.Format("      ""product_id"": {0},", d.ProductID))
                Console.WriteLine(String.Format("      ""success"": {0}", d.Success.ToString().ToLower()))
                ' Write, not WriteLine, so a following comma lands right after the brace.
                Console.Write("    }")
            Next
            ' With no devices, the open and close brackets print with nothing between them.
            If dev.Count > 0 Then
                Console.WriteLine()
            End If
            Console.WriteLine("  ]")
            Console.WriteLine("}")
        Else
            ' Restores default colours before the colour switching below.
            Console.ResetColor()

            If dev.Count = 0 Then
                Console.WriteLine("no bridalio devices found")
                Return
            End If

            For Each d As BxUsbMetaData In dev
                Console.Write("ID: {0:D3}:{1:D3}, ", d.BusNumber, d.DeviceAddress)
                If d.Success Then
                    Console.ForegroundColor = ConsoleColor.DarkGreen
                    Console.Write(d.Name)
                    Console.ResetColor()
                    Console.Write(", ")
                    ' Printing the object itself relies on its ToString for serial and version
                    ' details.
                    Console.WriteLine(d)
                Else
                    Console.ForegroundColor = ConsoleColor.Red
                    Console.WriteLine(d.Name)
                    Console.ResetColor()
                End If
            Next
        End If
    End Sub

    Private Sub AddOptionDescription(key As String, desc As String)
        Console.Write(New String(" "c, 3))
        Console.ForegroundColor = ConsoleColor.DarkGreen
        ' RSet right-aligns the key in 8 characters and cuts anything longer, so "flash" prints as
        ' "   flash".
        Console.Write(RSet(key, 8))
        Console.ResetColor()
        Console.Write(" - ")
        Console.WriteLine(desc)
    End Sub

    Private Sub AddSubOption(key As String, desc As String, Optional opt As Boolean = False)
        Console.ForegroundColor = ConsoleColor.DarkMagenta
        Console.Write(RSet(key, 20))
        Console.ResetColor()
        Console.Write(": ")
        If opt Then
            Console.ForegroundColor = ConsoleColor.Blue
            Console.Write("(optional) ")
            Console.ResetColor()
        End If
        Console.WriteLine(desc)
    End Sub

    Private Sub ShowUsage()
        Console.ResetColor()
        Console.Write("Bridalio USB Device Tool - Version " + My.Application.Info.Version.ToString(2))
        Console.WriteLine()
        Console.Write("Usage: bxusb [")
        Console.ForegroundColor = ConsoleColor.DarkGreen
        Console.Write("command")
        Console.ResetColor()
        Console.Write("] [")
        Console.ForegroundColor = ConsoleColor.DarkMagenta
        Console.Write("arguments")
        Console.ResetColor()
        Console.WriteLine("] ")
        Console.WriteLine("Commands:")
        AddOptionDescription("list", "list connected Bridalio devices")
        AddOptionDescription("flash", "flash the given firmware to a device")
        AddSubOption("deviceID", "ID of the device (e.g. 002:003)", False)
        AddSubOption("path", "filepath to the firmware", False)
        AddOptionDescription("md5", "calculate md5 sum for the given file")
        AddSubOption("path", "filepath to the file", False)
    End Sub

    Private Sub FlashDevice()
        ' The command name, the device ID and the path make three arguments.
        If My.Application.CommandLineArgs.Count < 3 Then
            Console.Error.WriteLine("missing flash arguments (deviceID or path)")
            Return
        End If

        ' Set before flashing so that output produced during the flash follows the same format.
        BxConsoleUtil.UseJson = My.Application.CommandLineArgs.Contains("--json")

        Dim deviceID As String = My.Application.CommandLineArgs.Item(1)
        Dim path As String = My.Application.CommandLineArgs.Item(2)
        Dim srn As String = String.Empty
        Dim csum As Byte() = Nothing
        Dim firm As New BxFirmwareTools

        ' Each part may have 1 to 3 digits with spaces around it, so "2 : 12" also passes.
        If Not Regex.IsMatch(deviceID, "^\s*[0-9]{1,3}\s*:\s*[0-9]{1,3}\s*$") Then
            Console.WriteLine("Invalid Device ID. A valid one looks like 002:012")
            Return
        End If

        Dim devID As BxTuple(Of Integer, Integer) = BxUtil.DeviceStringToDeviceID(deviceID)

        firm.Flash(devID.Item1, devID.Item2, path, csum, srn)
    End Sub


    Public Sub CalculateMD5()
        If My.Application.CommandLineArgs.Count < 2 Then
            Console.Error.WriteLine("missing argument (path)")
            Return
        End If

        Dim path As String = My.Application.CommandLineArgs.Item(1)
        Dim hash As Byte()

        ' ReadWrite sharing lets the file be read while another process still holds it open for
        ' writing.
        Using file As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            hash = MD5.Create().ComputeHash(file)
        End Using
        ' The 16-byte hash gives 32 hex digits once BitConverter's dashes are removed.
        Dim md5str As String = BitConverter.ToString(hash).Replace("-", "")
        ' Walking backwards keeps lower insert positions valid, giving 8 groups of 4, e.g.
        ' "0123-4567-89AB-...".
        For i As Integer = md5str.Length - 1 To 1 Step -1
            If (i Mod 4) = 0 Then
                md5str = md5str.Insert(i, "-")
            End If
        Next

        If My.Application.CommandLineArgs.Contains("--json") Then
            Console.WriteLine("{")
            Console.WriteLine(String.Format("  ""file"": ""{0}"",", path.Replace("\", "\\").Replace("""", "\""")))
            Console.WriteLine(String.Format("  ""md5"": ""{0}"",", md5str))
            Console.WriteLine("  ""success"": true")
            Console.WriteLine("}")
        Else
            Console.WriteLine("MD5: {0}", md5str)
        End If

    End Sub

    Sub Main()
        If My.Application.CommandLineArgs.Count > 0 Then
            ' The first argument picks the command; the rest are read by that command.
            Select Case My.Application.CommandLineArgs.Item(0)
                Case "list"
                    ShowDeviceList()
                Case "flash"
                    FlashDevice()
                Case "md5"
                    CalculateMD5()
                Case Else
                    Console.Error.WriteLine("Unknown command: " + My.Application.CommandLineArgs.Item(0))
                    ShowUsage()
            End Select
        Else
            ShowUsage()
        End If
        ' Runs after every command and after the usage text.
        Console.ResetColor()
        BxUtil.CloseSession()
    End Sub

End Module
