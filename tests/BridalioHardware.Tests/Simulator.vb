Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports Bridalio.Hardware.Simulation

''' <summary>Connects and disconnects the simulated programmer the way the programs find it.</summary>
Friend Module Simulator

    Public Const AT89S52 As Integer = 4
    Public Const AT89C51 As Integer = 1

    ''' <summary>
    ''' Names the simulated programmer (one BX48) to the device manager, puts a fresh chip of kind
    ''' into its socket (Nothing: empty socket) and returns the programmer the manager found.
    ''' </summary>
    Public Function Connect(chipKind As String) As BXProgrammer
        Bridalio.Shared.BxConstants.ShowErrors = False
        Bridalio.Shared.BxConstants.ShowWarnings = False
        Environment.SetEnvironmentVariable(BxUsbDeviceManager.SimulatorVariable, "SimulatedProgrammer.dll")
        Environment.SetEnvironmentVariable(SimulatedProgrammerConnection.DevicesVariable, "bx48")
        Dim device As SimulatedProgrammerConnection = Device0()
        device.Plugged = True
        device.Chip = If(chipKind Is Nothing, Nothing, SimulatedChip.Create(chipKind))
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        Return BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(0)
    End Function

    Public Function Device0() As SimulatedProgrammerConnection
        Return SimulatedProgrammerConnection.Devices(0)
    End Function

    ''' <summary>Unplugs the simulated programmer and no longer names it.</summary>
    Public Sub Disconnect()
        Environment.SetEnvironmentVariable(BxUsbDeviceManager.SimulatorVariable, Nothing)
        For Each d In SimulatedProgrammerConnection.Devices
            d.Plugged = False
        Next
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
    End Sub

    ''' <summary>Writes data as an Intel hex file (16 bytes a record) and returns its path.</summary>
    Public Function WriteIntelHex(data As Byte()) As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "bxhw-" & Guid.NewGuid().ToString("N") & ".hex")
        Dim sb As New StringBuilder
        For offset As Integer = 0 To data.Length - 1 Step 16
            Dim count As Integer = Math.Min(16, data.Length - offset)
            Dim sum As Integer = count + (offset >> 8) + (offset And &HFF)
            sb.Append(":" & count.ToString("X2") & offset.ToString("X4") & "00")
            For i As Integer = 0 To count - 1
                sb.Append(data(offset + i).ToString("X2"))
                sum += data(offset + i)
            Next
            sb.AppendLine(((256 - (sum And &HFF)) And &HFF).ToString("X2"))
        Next
        sb.AppendLine(":00000001FF")
        File.WriteAllText(path, sb.ToString())
        Return path
    End Function

    Public Function Pattern(length As Integer, seed As Integer) As Byte()
        Dim data(length - 1) As Byte
        For i As Integer = 0 To length - 1
            data(i) = CByte((i * 7 + seed) And &HFF)
        Next
        Return data
    End Function

    ''' <summary>A process control of a mode with the simulated programmer chosen.</summary>
    Public Function NewProcessControl(mode As ProcessControlMode) As ProcessControl
        Dim pc As New ProcessControl With {.AppeareanceMode = mode}
        pc.ChooseProgrammerControl.FillList()
        Return pc
    End Function

    ''' <summary>Runs action and answers every message box it shows with OK; returns their texts.</summary>
    Public Function MessagesShownBy(action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If Not f.Modal Then Continue For
                    Dim label = f.Controls.Find("MessageLabel", True)
                    texts.Add(If(label.Length > 0, label(0).Text, f.Text))
                    f.DialogResult = DialogResult.OK
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return texts
    End Function

End Module
