Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports LibUsbDotNet.Main
Imports Microsoft.VisualBasic.CompareMethod
Imports MonoLibUsb

Public Class BxUtil
    Private Shared _session As MonoUsbSessionHandle

    ''' <summary>
    ''' Created on first use and shared by the whole process.
    ''' </summary>
    Public Shared ReadOnly Property Session As MonoUsbSessionHandle
        Get
            If _session Is Nothing Then
                _session = New MonoUsbSessionHandle()
            End If
            Return _session
        End Get
    End Property


    Public Shared Sub CloseSession()
        If _session IsNot Nothing Then
            _session.Close()
            _session.Dispose()
            _session = Nothing
        End If
    End Sub

    ''' <summary>
    ''' args are applied only when present, so a message containing braces and no args prints
    ''' unchanged.
    ''' </summary>
    Public Shared Sub LogUsbError(msg As String, ParamArray args As Object())
        Dim s As String
        If args.Length > 0 Then
            s = String.Format(msg, args)
        Else
            s = msg
        End If
        Console.ForegroundColor = ConsoleColor.Red
        Console.Error.WriteLine(s)
        Console.ResetColor()
    End Sub

    ''' <summary>
    ''' Example: &amp;HB1 (10110001) becomes &amp;H8D (10001101), and &amp;H01 becomes &amp;H80. The
    ''' shift runs before the add, so the sum never passes 255.
    ''' </summary>
    Public Shared Function ReverseBitsOfByte(aByte As Byte) As Byte
        Dim reversed As Byte
        For i As Integer = 0 To 7
            ' Shift the temporary byte to the left one
            reversed <<= 1
            ' AND the nth bit of the original byte with 1 (pulls the nth bit of the original byte)
            ' OR the temporary byte with the result of the AND operation to set the new bit in temporary byte
            reversed = CByte(reversed + (aByte And &H1))
            ' Shift original byte one to the right (so we can access the next bit with AND above)
            aByte >>= 1
        Next i
        Return reversed
    End Function

    ''' <summary>
    ''' Reverses the bits of each byte in place; the order of the bytes is unchanged.
    ''' </summary>
    Public Shared Sub BitReverser(ByRef buffer As Byte())
        For i As Integer = 0 To buffer.GetUpperBound(0)
            buffer(i) = ReverseBitsOfByte(buffer(i))
        Next i
    End Sub

    ''' <summary>
    ''' Converts a device id string (e.g. '1:31') into the respective device id values.
    ''' </summary>
    ''' <param name="aDeviceIDString">The device id as string.</param>
    ''' <returns>An object containing the bus number as first element and the device address as second element.</returns>
    Public Shared Function DeviceStringToDeviceID(aDeviceIDString As [String]) As BxTuple(Of Integer, Integer)
        ' Example: " 1 : 31 " gives (1, 31). Parts beyond the second are ignored. A string without
        ' ':' has no second part and throws, as does a non-numeric part.
        Dim parts As String() = Split(aDeviceIDString, ":")
        For i As Integer = 0 To parts.GetUpperBound(0)
            parts(i) = Trim(parts(i))
        Next i
        Return New BxTuple(Of Integer, Integer)(Int32.Parse(parts(0)), Int32.Parse(parts(1)))
    End Function

    ''' <summary>
    ''' Unlisted IDs return BxDeviceType.Unknown with "unknown", which the BxUsbMetaData constructor
    ''' checks. Several IDs share BX48 or Other, so only the name tells them apart.
    ''' </summary>
    Public Shared Function PIDToTypeNameTuple(productID As Integer) As BxTuple(Of BxDeviceType, String)
        Dim devTypeResult As BxDeviceType
        Dim descriptionResult As [String]

        Select Case (productID)
            Case &H10
                devTypeResult = BxDeviceType.BX32
                descriptionResult = "BX32 Batupo"
            Case &H11
                devTypeResult = BxDeviceType.BX32P
                descriptionResult = "BX32P Barlino"
            Case &H12
                devTypeResult = BxDeviceType.BX40
                descriptionResult = "BX40 Bagero"
            Case &H13
                devTypeResult = BxDeviceType.BX48
                descriptionResult = "BX48 Batego"
            Case &H14
                devTypeResult = BxDeviceType.BX48
                descriptionResult = "BX48 Batego II (Prototyp)"
                Exit Select
            Case &H15
                devTypeResult = BxDeviceType.BX48
                descriptionResult = "BX48 Bavisto"
                Exit Select
            Case &H21
                devTypeResult = BxDeviceType.[Other]
                descriptionResult = "BXT1 Batesto"
                Exit Select
            Case &HC1E8
                devTypeResult = BxDeviceType.BXUCP
                descriptionResult = "USB Chip Programmer"
            Case &H2FFD
                devTypeResult = BxDeviceType.AtmelDfu
                descriptionResult = "Atmel USB Bootloader"
            Case &H20
                devTypeResult = BxDeviceType.[Other]
                descriptionResult = "BXT48 Bamesso"
            Case &H8613S
                devTypeResult = BxDeviceType.CypressDfu
                descriptionResult = "Cypress USB Bootloader"
            Case Else
                devTypeResult = BxDeviceType.Unknown
                descriptionResult = "unknown"
                Exit Select
        End Select

        Return New BxTuple(Of BxDeviceType, [String])(devTypeResult, descriptionResult)
    End Function


    ''' <summary>
    ''' Copies the ASCII bytes of value plus a 0 terminator, asciiBytes.Length + 1 bytes, into data at
    ''' offset. Example: "AB" at 10 sets bytes 10 to 12 to &amp;H41, &amp;H42 and 0. value has to
    ''' stay under 256 bytes to fit dumpArray, and data needs room for the terminator.
    ''' </summary>
    Public Shared Sub WriteStringIntoByteArray(value As String, data As Byte(), offset As Integer)
        Dim asciiBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(value)
        Dim dumpArray As Byte() = New Byte(255) {}
        For i As Integer = 0 To dumpArray.Length - 1
            dumpArray(i) = &HFF
        Next
        Array.Copy(asciiBytes, dumpArray, asciiBytes.Length)
        dumpArray(asciiBytes.Length) = &H0
        Array.Copy(dumpArray, 0, data, offset, asciiBytes.Length + 1)
    End Sub


    ''' <summary>
    ''' Hyphens and spaces are removed, so "0A-1B" and "0A 1B" both give {&amp;H0A, &amp;H1B}. An
    ''' odd digit count drops the last digit: "ABC" gives {&amp;HAB}.
    ''' </summary>
    Public Shared Function HexStringToByteArray(aHexString As [String]) As Byte()
        If aHexString IsNot Nothing Then
            aHexString = aHexString.Replace("-", "")
        End If

        If Not Regex.IsMatch(aHexString, "([0-9A-Fa-f]{2}\s*)+") OrElse Not Regex.IsMatch(aHexString, "^[0-9A-Fa-f\s]*$") Then
            Throw New FormatException("Argument isn't a valid hexstring")
        End If

        aHexString = aHexString.Replace(" ", "")

        Dim numberChars As Integer = aHexString.Length
        Dim bytes As Byte() = New Byte(numberChars \ 2 - 1) {}

        For i As Integer = 0 To bytes.Length - 1
            bytes(i) = Convert.ToByte(aHexString.Substring(i * 2, 2), 16)
        Next

        Return bytes

    End Function

    ''' <summary>
    ''' Where uname cannot be started, Process.Start throws Win32Exception and the result is
    ''' "Windows". Any other failure gives an empty string.
    ''' </summary>
    Private Shared Function ExecuteUnameAndReadOutput() As String
        Dim sys = New ProcessStartInfo("uname")
        sys.RedirectStandardOutput = True
        sys.RedirectStandardError = True

        sys.CreateNoWindow = True
        sys.UseShellExecute = False

        Dim final As String = ""
        Try
            Using run = Process.Start(sys)
                run.WaitForExit()
                final = run.StandardOutput.ReadToEnd()
            End Using
        Catch wx As System.ComponentModel.Win32Exception
            final = "Windows"
        Catch ex As Exception
        End Try

        Return final
    End Function

    Private Shared _isMacOsCheckedAlready As Boolean
    Private Shared _lastIsMacOsResult As Boolean

    ''' <summary>
    ''' uname prints "Darwin" on macOS. The first answer is cached for the life of the process.
    ''' </summary>
    Public Shared Function IsMacOs() As Boolean
        If _isMacOsCheckedAlready Then Return _lastIsMacOsResult
        _lastIsMacOsResult = ExecuteUnameAndReadOutput().StartsWith("Darwin", StringComparison.OrdinalIgnoreCase)
        _isMacOsCheckedAlready = True
        Return _lastIsMacOsResult
    End Function
End Class
