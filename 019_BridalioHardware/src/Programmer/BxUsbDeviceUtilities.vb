Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Helpers for USB devices: the descriptor, the models behind the product IDs and version numbers.
''' </summary>
Public NotInheritable Class BxUsbDeviceUtilities

    Private Sub New()
    End Sub

    ''' <summary>The vendor ID of the programmers and testers.</summary>
    Public Const BridalioVendorId As Integer = &H19B2

    ''' <summary>The part of the USB device descriptor the programs read.</summary>
    Public Structure DevDesc
        Public VendId As Integer
        Public ProdId As Integer
        Public BcdDevice As Integer

        Public Sub New(vendorId As Integer, productId As Integer)
            VendId = vendorId
            ProdId = productId
        End Sub
    End Structure

    ''' <summary>
    ''' The model behind a product ID of vendor 0x19B2: 10 BX32, 11 BX32P, 12 BX40, 13 to 15 BX48,
    ''' 20 BXT48, 21 BXT1. Others are NotRecognized.
    ''' </summary>
    Public Shared Function GetDeviceModelFromProductId(productId As Integer) As BxDeviceModel
        Select Case productId
            Case &H10 : Return BxDeviceModel.BX32
            Case &H11 : Return BxDeviceModel.BX32P
            Case &H12 : Return BxDeviceModel.BX40
            Case &H13, &H14, &H15 : Return BxDeviceModel.BX48
            Case &H20 : Return BxDeviceModel.BXT48
            Case &H21 : Return BxDeviceModel.BXT1
            Case Else : Return BxDeviceModel.NotRecognized
        End Select
    End Function

    ''' <summary>
    ''' A version text as a number that orders like the version: up to three parts of digits,
    ''' major * 10000 + minor * 100 + patch, so "1.14" gives 11400 and "01.00" gives 10000. Leading
    ''' text is skipped; a text without digits gives 0.
    ''' </summary>
    Public Shared Function GetVersionInteger(version As String) As Integer
        If String.IsNullOrEmpty(version) Then Return 0
        Dim m As Match = Regex.Match(version, "(\d+)(?:\.(\d+))?(?:\.(\d+))?")
        If Not m.Success Then Return 0
        Dim result As Integer = CInt(Math.Min(CLng(m.Groups(1).Value), 20000)) * 10000
        If m.Groups(2).Success Then result += CInt(Math.Min(CLng(m.Groups(2).Value), 99)) * 100
        If m.Groups(3).Success Then result += CInt(Math.Min(CLng(m.Groups(3).Value), 99))
        Return result
    End Function

    ''' <summary>
    ''' The newest firmware version this software ships for a programmer: the highest version among
    ''' the files "&lt;model&gt;_&lt;version&gt;.*" (for example BX40_1.15.hex) in the folder
    ''' BxFirmware beside the program. An empty string when it ships none.
    ''' </summary>
    Public Shared Function GetLatestFirmwareVersion(programmerId As Integer) As String
        Dim model As BxDeviceModel = BxProgrammerUtilities.GetModelFromProgrammerID(programmerId)
        If model = BxDeviceModel.NotRecognized Then Return ""
        Dim folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BxFirmware")
        If Not Directory.Exists(folder) Then Return ""
        Dim latest As String = ""
        Dim pattern As New Regex("^" & model.ToString() & "_(\d+(?:\.\d+){0,2})\.", RegexOptions.IgnoreCase)
        For Each file As String In Directory.GetFiles(folder)
            Dim m As Match = pattern.Match(Path.GetFileName(file))
            If m.Success AndAlso GetVersionInteger(m.Groups(1).Value) > GetVersionInteger(latest) Then
                latest = m.Groups(1).Value
            End If
        Next
        Return latest
    End Function

End Class
