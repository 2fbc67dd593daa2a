Imports Xunit

Public Class ListTests

    Private Const TwoDevices As String = "bx40@001:004;bx48@002:007"

    <Fact>
    Public Sub ListNamesEachDeviceWithItsIdSerialAndVersions()
        Dim run = BxUsbRun.Start(TwoDevices, Nothing, "list")
        Assert.Contains("ID: 001:004, BX40 Bagero, SN: SIM001004, HW: 1.2, FW: 2.05", run.Output)
        Assert.Contains("ID: 002:007, BX48 Batego, SN: SIM002007, HW: 1.0, FW: 1.14", run.Output)
    End Sub

    <Fact>
    Public Sub ListJsonDescribesEachDevice()
        Dim json = BxUsbRun.ParseJson(BxUsbRun.Start(TwoDevices, Nothing, "list", "--json").Output)
        Dim devices = json.Element("devices").Elements().ToList()
        Assert.Equal(2, devices.Count)
        Assert.Equal("001:004", devices(0).Element("device_id").Value)
        Assert.Equal("SIM002007", devices(1).Element("serial").Value)
        Assert.Equal("19", devices(1).Element("product_id").Value)
        Assert.Equal("true", devices(1).Element("success").Value)
    End Sub

    <Fact>
    Public Sub WithoutDevicesListSaysSoAndTheJsonStaysValid()
        Assert.Contains("no bridalio devices found", BxUsbRun.Start(Nothing, Nothing, "list").Output)
        Dim json = BxUsbRun.ParseJson(BxUsbRun.Start(Nothing, Nothing, "list", "--json").Output)
        Assert.Empty(json.Element("devices").Elements())
    End Sub
End Class
