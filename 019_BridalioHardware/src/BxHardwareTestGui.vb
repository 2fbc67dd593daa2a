Imports Bridalio.Software
Imports Bridalio.Windows.Forms
Imports Bridalio.Shared

Partial Public Class BxHardwareTestGui
    Inherits UserControl


#Region "BX40"
    Private Sub BX40RadioButtonChanged()

        Dim ControlByteVpp As Byte = 0
        Dim ControlByteVCC As Byte = 0
        Dim ControlByteVCC2 As Byte = 0
        ' The model check runs before the live-mode check, so this warning appears even when live
        ' mode is off.
        If UC_Programmer.SelectedBxProgrammer Is Nothing OrElse UC_Programmer.SelectedBxProgrammer.DeviceModel <> BxDeviceModel.BX40 Then
            BxMsgBox.ShowDialog("Please select a BX40 programmer first!")
            Exit Sub
        End If
        If C_LiveMode.Checked = False Then Exit Sub

        If BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(UC_Programmer.SelectedBxProgrammer, BxConstants.ShowErrors) = False Then Exit Sub
        ' Each VPP pin is one distinct bit, so the sums act as a bitwise OR and stay within 255.
        ' For example, pins 1 and 28 give 1 + 8 = 9.
        If R_BX40_Pin1VPP.Checked Then ControlByteVpp += 1
        If R_BX40_Pin5VPP.Checked Then ControlByteVpp += 2
        If R_BX40_Pin7VPP.Checked Then ControlByteVpp += 4
        If R_BX40_Pin28VPP.Checked Then ControlByteVpp += 8
        If R_BX40_Pin30VPP.Checked Then ControlByteVpp += 16
        If R_BX40_Pin31VPP.Checked Then ControlByteVpp += 32
        If R_BX40_Pin26VPP.Checked Then ControlByteVpp += 64
        If R_BX40_Pin29VPP.Checked Then ControlByteVpp += 128
        ' Bits 32, 64 and 128 of this byte hold the three ground choices. Because bit 128 is pin
        ' 21 ground, VCC on pin 29 goes into the second byte instead.
        If R_BX40_Pin40VCC.Checked Then ControlByteVCC += 1
        If R_BX40_Pin36VCC.Checked Then ControlByteVCC += 2
        If R_BX40_Pin34VCC.Checked Then ControlByteVCC += 4
        If R_BX40_Pin32VCC.Checked Then ControlByteVCC += 8
        If R_BX40_Pin24VCC.Checked Then ControlByteVCC += 16
        If R_BX40_Pin29VCC.Checked Then ControlByteVCC2 += 128
        If R_BX40_Pin20GND.Checked Then ControlByteVCC += 32
        If R_BX40_Pin1130GND.Checked Then ControlByteVCC += 64
        If R_BX40_Pin21GND.Checked Then ControlByteVCC += 128

        Dim Bx3240PinConnect As BxPinConnectionBx3240
        Try
            UC_Programmer.SelectedBxProgrammer.DeactivatePinDriver(True)
            Bx3240PinConnect = New BxPinConnectionBx3240
            Bx3240PinConnect.VPPMaskOn = ControlByteVpp
            Bx3240PinConnect.VCCMaskOn = ControlByteVCC
            Bx3240PinConnect.VCCMaskOn2 = ControlByteVCC2
            ' The cast throws InvalidCastException if the selected programmer object is not a
            ' BxProgrammerBX3248. The Catch below reports it, after the pin drivers have already
            ' been deactivated.
            CType(UC_Programmer.SelectedBxProgrammer, BxProgrammerBX3248).BX3240PinConnect(0L, Bx3240PinConnect, 8, "Eprom")
            Call BX40SetVoltages()

            ' The VPP driver is switched on only when at least one VPP pin is routed.
            If ControlByteVpp <> 0 Then UC_Programmer.SelectedBxProgrammer.SetVppDriver(True)

            ' Control register for digital Pins
            If C_DigitalHigh.Checked Then
                UC_Programmer.SelectedBxProgrammer.DirectAccess(&H80, &HFF)
                ' VB array bounds are inclusive, so this holds nine bytes, indices 0 to 8.
                Dim MyDataChain(8) As Byte
                MyDataChain(0) = &HFE
                MyDataChain(1) = &H27
                MyDataChain(2) = &H7C
                MyDataChain(3) = &HFF
                ' 124 is the same value as &H7C at index 2.
                MyDataChain(4) = 124
                MyDataChain(5) = 0
                MyDataChain(6) = 0
                MyDataChain(7) = 0
                MyDataChain(8) = 0
                UC_Programmer.SelectedBxProgrammer.DirectLatchAccess(MyDataChain)
                UC_Programmer.SelectedBxProgrammer.DirectAccess(&HB0, &H80)
            End If

        Catch ex As Exception
            ' Nothing is rolled back here. Calls that succeeded before the failure are not undone.
            BxMsgBox.ShowDialog(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a preset name to radio buttons and combo indices. Any combo box that a preset does not
    ''' mention keeps its current selection.
    ''' </summary>
    Private Sub L_BX32_SelectedIndexChanged(sender As Object, e As EventArgs) Handles L_BX32.SelectedIndexChanged

        C_LiveMode.Checked = True
        Select Case L_BX32.Text
            Case "Digital all", "Digital all / VPP12.5V VCC6.5V", "Digital all / VPP12.5V"
                R_BX32_Pin1Dig.Checked = True
                R_BX32_Pin3Dig.Checked = True
                R_BX32_Pin24Dig.Checked = True
                R_BX32_Pin26Dig.Checked = True
                R_BX32_Pin1220Dig.Checked = True
                R_BX32_Pin28Dig.Checked = True
                R_BX32_Pin30Dig.Checked = True
                R_BX32_Pin32Dig.Checked = True

                ' Index 0 is 12.5V and index 3 is 6.5V, matching the single-voltage presets below.
                If L_BX32.Text = "Digital all / VPP12.5V VCC6.5V" Then
                    C_BX32VPP.SelectedIndex = 0
                    C_BX32VCC.SelectedIndex = 3
                End If

                If L_BX32.Text = "Digital all / VPP12.5V" Then
                    C_BX32VPP.SelectedIndex = 0
                End If

            Case "VPP Pin 1"
                R_BX32_Pin1VPP.Checked = True
            Case "VPP Pin 3"
                R_BX32_Pin3VPP.Checked = True
            Case "VPP Pin 24"
                R_BX32_Pin24VPP.Checked = True
            Case "VPP Pin 26"
                R_BX32_Pin26VPP.Checked = True

            ' Pins 12 and 20 share one radio button, so both presets select the same routing.
            Case "VCC Pin 12"
                R_BX32_Pin1220VCC.Checked = True
            Case "VCC Pin 20"
                R_BX32_Pin1220VCC.Checked = True
            Case "VCC Pin 28"
                R_BX32_Pin28VCC.Checked = True
            Case "VCC Pin 30"
                R_BX32_Pin30VCC.Checked = True
            Case "VCC Pin 32"
                R_BX32_Pin32VCC.Checked = True

            Case "VPP = 12.5V" : C_BX32VPP.SelectedIndex = 0
            Case "VPP = 15V" : C_BX32VPP.SelectedIndex = 1
            Case "VPP = 21V" : C_BX32VPP.SelectedIndex = 2
            Case "VPP = 24V" : C_BX32VPP.SelectedIndex = 3
            Case "VCC = 3.3V" : C_BX32VCC.SelectedIndex = 0
            Case "VCC = 3.5V" : C_BX32VCC.SelectedIndex = 1
            Case "VCC = 5.0V" : C_BX32VCC.SelectedIndex = 2
            Case "VCC = 6.5V" : C_BX32VCC.SelectedIndex = 3
        End Select
        ' The info text is looked up by list position, so BX32Messinfo must follow the list order.
        ' It is updated even when no case matched.
        L_MessInfoBx32.Text = BX32Messinfo(L_BX32.SelectedIndex)
    End Sub

    Private Sub L_BX40_SelectedIndexChanged(sender As Object, e As EventArgs) Handles L_BX40.SelectedIndexChanged

        C_LiveMode.Checked = True
        Select Case L_BX40.Text

            Case "Digital all", "Digital all / VPP6.67V VCC6.5V", "Digital all / VPP12.5V", "Digital all - High"
                R_BX40_Pin1Dig.Checked = True
                R_BX40_Pin5Dig.Checked = True
                R_BX40_Pin7Dig.Checked = True
                R_BX40_Pin1130Dig.Checked = True
                R_BX40_Pin20Dig.Checked = True
                R_BX40_Pin21Dig.Checked = True
                R_BX40_Pin24Dig.Checked = True
                R_BX40_Pin26Dig.Checked = True
                R_BX40_Pin28Dig.Checked = True
                R_BX40_Pin29Dig.Checked = True
                R_BX40_Pin30Dig.Checked = True
                R_BX40_Pin31Dig.Checked = True
                R_BX40_Pin32Dig.Checked = True
                R_BX40_Pin34Dig.Checked = True
                R_BX40_Pin36Dig.Checked = True
                R_BX40_Pin40Dig.Checked = True
                ' VPP index 0 is 6.67V and VCC index 0 is 6.51V, as in the single-voltage presets
                ' below.
                If L_BX40.Text = "Digital all / VPP6.67V VCC6.5V" Then
                    C_BX40VPP.SelectedIndex = 0
                    C_BX40VCC.SelectedIndex = 0
                End If

                If L_BX40.Text = "Digital all / VPP12.5V" Then
                    ' Index 5 is the 12.65V step, because the BX40 list has no 12.5V entry.
                    C_BX40VPP.SelectedIndex = 5
                End If

                ' Only the digital presets clear the high-level option. The ground presets for
                ' pins 11, 20 and 21 set it, and all other presets leave it unchanged.
                If L_BX40.Text = "Digital all - High" Then
                    C_DigitalHigh.Checked = True
                Else
                    C_DigitalHigh.Checked = False
                End If

            Case "VPP Pin 1"
                R_BX40_Pin1VPP.Checked = True
            Case "VPP Pin 5"
                R_BX40_Pin5VPP.Checked = True
            Case "VPP Pin 7"
                R_BX40_Pin7VPP.Checked = True

            ' Pin 11 and pin 30 ground share one radio button, but only the pin 11 preset turns on
            ' high digital levels.
            Case "GND Pin 11"
                C_DigitalHigh.Checked = True
                R_BX40_Pin1130GND.Checked = True
            Case "GND Pin 20"
                C_DigitalHigh.Checked = True
                R_BX40_Pin20GND.Checked = True
            Case "GND Pin 21"
                C_DigitalHigh.Checked = True
                R_BX40_Pin21GND.Checked = True

            Case "VCC Pin 24"
                R_BX40_Pin24VCC.Checked = True
            Case "VPP Pin 28"
                R_BX40_Pin28VPP.Checked = True
            Case "VPP Pin 30"
                R_BX40_Pin30VPP.Checked = True
            Case "GND Pin 30"
                R_BX40_Pin1130GND.Checked = True

            Case "VPP Pin 31"
                R_BX40_Pin31VPP.Checked = True
            Case "VCC Pin 32"
                R_BX40_Pin32VCC.Checked = True
            Case "VCC Pin 34"
                R_BX40_Pin34VCC.Checked = True
            Case "VCC Pin 36"
                R_BX40_Pin36VCC.Checked = True
            Case "VCC Pin 40"
                R_BX40_Pin40VCC.Checked = True

            Case "VPP = 6.67V" : C_BX40VPP.SelectedIndex = 0
            Case "VPP = 7.72V" : C_BX40VPP.SelectedIndex = 1
            Case "VPP = 9.21V" : C_BX40VPP.SelectedIndex = 2
            Case "VPP = 10.25V" : C_BX40VPP.SelectedIndex = 3
            Case "VPP = 11.61V" : C_BX40VPP.SelectedIndex = 4
            Case "VPP = 12.65V" : C_BX40VPP.SelectedIndex = 5
            Case "VPP = 14.15V" : C_BX40VPP.SelectedIndex = 6
            Case "VPP = 15.19V" : C_BX40VPP.SelectedIndex = 7
            Case "VPP = 16.49V" : C_BX40VPP.SelectedIndex = 8
            Case "VPP = 17.52V" : C_BX40VPP.SelectedIndex = 9
            Case "VPP = 19.05V" : C_BX40VPP.SelectedIndex = 10
            Case "VPP = 20.06V" : C_BX40VPP.SelectedIndex = 11
            Case "VPP = 21.42V" : C_BX40VPP.SelectedIndex = 12
            Case "VPP = 22.46V" : C_BX40VPP.SelectedIndex = 13
            Case "VPP = 23.96V" : C_BX40VPP.SelectedIndex = 14
            Case "VPP = 25.00V" : C_BX40VPP.SelectedIndex = 15

            ' The VCC list runs from highest to lowest voltage, unlike the VPP list.
            Case "VCC = 6.51V" : C_BX40VCC.SelectedIndex = 0
            Case "VCC = 5.56V" : C_BX40VCC.SelectedIndex = 1
            Case "VCC = 5.06V" : C_BX40VCC.SelectedIndex = 2
            Case "VCC = 4.97V" : C_BX40VCC.SelectedIndex = 3
            Case "VCC = 4.88V" : C_BX40VCC.SelectedIndex = 4
            Case "VCC = 4.53V" : C_BX40VCC.SelectedIndex = 5
            Case "VCC = 4.47V" : C_BX40VCC.SelectedIndex = 6
            Case "VCC = 4.40V" : C_BX40VCC.SelectedIndex = 7
            Case "VCC = 4.18V" : C_BX40VCC.SelectedIndex = 8
            Case "VCC = 4.12V" : C_BX40VCC.SelectedIndex = 9
            Case "VCC = 4.07V" : C_BX40VCC.SelectedIndex = 10
            Case "VCC = 3.86V" : C_BX40VCC.SelectedIndex = 11
            Case "VCC = 3.81V" : C_BX40VCC.SelectedIndex = 12
            Case "VCC = 3.77V" : C_BX40VCC.SelectedIndex = 13
            Case "VCC = 3.59V" : C_BX40VCC.SelectedIndex = 14
            Case "VCC = 3.38V" : C_BX40VCC.SelectedIndex = 15
        End Select
        ' BX40Messinfo is indexed by list position, so it must follow the order of L_BX40.
        L_MessInfoBx40.Text = BX40Messinfo(L_BX40.SelectedIndex)
    End Sub
#End Region


End Class
