' The test bench's panels of the BX48 (tab "BX48") and of the testers (tab "BXT1"): the device
' maintenance of BxUsbDeviceBXT48 and BXT48 with their results written into the panel.

''' <summary>
''' The BX48 panel of the hardware test bench for the programmer chosen in the bench: its identity,
''' its calibration values, the touch keys, an FPGA restart and the firmware update of the main
''' controller or the FPGA from a file.
''' </summary>
Public Class BX48HardwareTest
    Inherits UserControl

    Private mSelectedProgrammer As BXProgrammer
    Private ReadOnly mButtons As New List(Of Button)
    Private ReadOnly mTarget As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 150}
    Private ReadOnly mProgress As New Bridalio.Windows.Forms.BxPercentProgressBar With {.Dock = DockStyle.Top, .Height = 18}
    ''' <summary>The results of the actions, newest last.</summary>
    Friend ReadOnly Output As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}

    Public Sub New()
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        AddAction(bar, "Gerätedaten", AddressOf ShowIdentity)
        AddAction(bar, "Kalibrierwerte", Sub() Write(BxProgrammerReadCalibrationValues.ReadCalibrationValues(mSelectedProgrammer)))
        AddAction(bar, "Touch-Taste", AddressOf ShowTouchKey)
        AddAction(bar, "FPGA neu starten", Sub()
                                                mSelectedProgrammer.BX48RestartFPGA()
                                                Write("FPGA neu gestartet.")
                                            End Sub)
        mTarget.Items.AddRange(New Object() {BxFirmwareTarget.SecondController, BxFirmwareTarget.FPGA})
        mTarget.SelectedIndex = 0
        bar.Controls.Add(mTarget)
        AddAction(bar, "Firmware laden...", AddressOf LoadFirmware)
        Controls.Add(Output)
        Controls.Add(mProgress)
        Controls.Add(bar)
        SelectedProgrammer = Nothing
    End Sub

    ''' <summary>The programmer the panel works on; the actions are enabled for a BX48 only.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property SelectedProgrammer As BXProgrammer
        Get
            Return mSelectedProgrammer
        End Get
        Set(value As BXProgrammer)
            mSelectedProgrammer = value
            Dim isBx48 As Boolean = value IsNot Nothing AndAlso value.DeviceModel = BxDeviceModel.BX48
            For Each b In mButtons
                b.Enabled = isBx48
            Next
            mTarget.Enabled = isBx48
        End Set
    End Property

    Private Sub AddAction(bar As FlowLayoutPanel, text As String, action As Action)
        Dim b As New Button With {.Text = text, .AutoSize = True}
        AddHandler b.Click, Sub()
                                Try
                                    action()
                                Catch ex As Exception
                                    Write(ex.Message)
                                End Try
                            End Sub
        mButtons.Add(b)
        bar.Controls.Add(b)
    End Sub

    Private Sub Write(text As String)
        Output.AppendText(text.TrimEnd() & System.Environment.NewLine)
    End Sub

    Private Sub ShowIdentity()
        Dim p As BXProgrammer = mSelectedProgrammer
        Write(String.Format("{0}: Seriennummer {1}, Hardware {2}, Firmware {3}", p.DeviceName, p.GetDeviceSerialNumber(), p.GetDeviceHardwareVersionNumber(), p.GetDeviceFirmwareVersionNumber()))
    End Sub

    Private Sub ShowTouchKey()
        mSelectedProgrammer.BX48InitTouchKeyIC()
        Write("Touch-Taste: " & mSelectedProgrammer.BX48GetTouchKey().ToString())
    End Sub

    Private Sub LoadFirmware()
        Using dialog As New OpenFileDialog
            If dialog.ShowDialog() <> DialogResult.OK Then Return
            LoadFirmware(dialog.FileName, CType(mTarget.SelectedItem, BxFirmwareTarget))
        End Using
    End Sub

    Friend Sub LoadFirmware(fileName As String, target As BxFirmwareTarget)
        Dim ok As Boolean = mSelectedProgrammer.LoadFirmwareFileIntoDevice(fileName, target, mProgress, 0, 100)
        Write(target.ToString() & ": " & If(ok, "Firmware geladen.", "Das Laden der Firmware ist fehlgeschlagen!"))
    End Sub

End Class

''' <summary>
''' The testers' panel of the hardware test bench: the connected BXT48 with its identity and the
''' current of its 48 channels.
''' </summary>
Public Class BXT1HardwareTest
    Inherits UserControl

    ''' <summary>The tester and the channel currents as last measured.</summary>
    Friend ReadOnly Output As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}

    Public Sub New()
        Dim measureButton As New Button With {.Text = "Ströme messen", .AutoSize = True, .Dock = DockStyle.Top}
        AddHandler measureButton.Click, Sub() Measure()
        Controls.Add(Output)
        Controls.Add(measureButton)
    End Sub

    ''' <summary>Measures the 48 channels of the connected BXT48 (in A) and lists them.</summary>
    Friend Sub Measure()
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        Dim tester As BXT48 = BxUsbDeviceManager.Singleton.BXT48
        If tester Is Nothing Then
            Output.Text = "Bitte das Testgerät BXT48 Bamesso anschließen!"
            Return
        End If
        Dim channels(47) As Byte
        For i As Integer = 0 To 47
            channels(i) = CByte(i)
        Next
        Try
            Dim values As Double() = tester.MeasureValue(channels, 0)
            Dim lines As New List(Of String) From {String.Format("{0} {1}, Hardware {2}, Firmware {3}", tester.DeviceName, tester.SerialNumber, tester.HardwareVersion, tester.FirmwareVersion)}
            For i As Integer = 0 To 47
                lines.Add(String.Format("Kanal {0}: {1:0.000} A", i + 1, values(i)))
            Next
            Output.Text = String.Join(System.Environment.NewLine, lines)
        Catch ex As Exception
            Output.Text = ex.Message
        End Try
    End Sub

End Class
