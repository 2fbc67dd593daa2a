Imports Bridalio.Hardware
Imports Bridalio.Localizer
Imports Bridalio.Windows.Forms

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' The god menu's firmware flashing: a connected programmer, a firmware file and the part of
    ''' the programmer it is written to; the programmer writes it and the bar shows the progress.
    ''' </summary>
    Public Class FlashFirmwareDialog
        Inherits Form

        Friend ReadOnly DeviceList As BxDeviceList
        Friend ReadOnly FileBox As TextBox
        Friend ReadOnly BrowseButton As Button
        Friend ReadOnly TargetCombo As ComboBox
        Friend ReadOnly ProgressBar As BxPercentProgressBar
        Friend ReadOnly FlashButton As Button
        Friend ReadOnly CloseButton As Button

        Public Sub New()
            Text = My.Application.Info.ProductName
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(420, 330)
            DeviceList = New BxDeviceList With {.Location = New Point(8, 8), .Size = New Size(404, 160)}
            FileBox = New TextBox With {.Location = New Point(8, 178), .Width = 320}
            BrowseButton = New Button With {.Location = New Point(336, 176), .Width = 76, .Text = "..."}
            TargetCombo = New ComboBox With {.Location = New Point(8, 208), .Width = 200, .DropDownStyle = ComboBoxStyle.DropDownList}
            ' The targets the programmer's firmware loader writes (it has no code for USBController).
            TargetCombo.Items.AddRange(New Object() {BxFirmwareTarget.SecondController.ToString(), BxFirmwareTarget.FPGA.ToString()})
            TargetCombo.SelectedIndex = 0
            ProgressBar = New BxPercentProgressBar With {.Location = New Point(8, 240), .Size = New Size(404, 24)}
            FlashButton = New Button With {.Location = New Point(256, 290), .Width = 76, .Text = StringProvider.Strings.Common.Start}
            CloseButton = New Button With {.Location = New Point(336, 290), .Width = 76, .Text = StringProvider.Strings.Common.Close, .DialogResult = DialogResult.Cancel}
            Controls.AddRange(New Control() {DeviceList, FileBox, BrowseButton, TargetCombo, ProgressBar, FlashButton, CloseButton})
            CancelButton = CloseButton
            AddHandler BrowseButton.Click, AddressOf OnBrowseClick
            AddHandler FlashButton.Click, AddressOf OnFlashClick
            AddHandler DeviceList.SelectedDeviceChanged, AddressOf OnSelectedDeviceChanged
            FlashButton.Enabled = False
            AddHandler Shown, Sub(s, e) DeviceList.RefreshList()
        End Sub

        Private Sub OnBrowseClick(ByVal sender As Object, ByVal e As EventArgs)
            Using dialog As New OpenFileDialog()
                If dialog.ShowDialog(Me) = DialogResult.OK Then FileBox.Text = dialog.FileName
            End Using
        End Sub

        ''' <summary>The firmware can be written once a programmer is chosen.</summary>
        Private Sub OnSelectedDeviceChanged(ByVal sender As Object, ByVal e As EventArgs)
            FlashButton.Enabled = DeviceList.SelectedDevice IsNot Nothing
        End Sub

        ''' <summary>
        ''' Writes the chosen firmware file into the chosen part of the chosen programmer; the
        ''' device manager tells when no programmer is connected or none is chosen.
        ''' </summary>
        Private Sub OnFlashClick(ByVal sender As Object, ByVal e As EventArgs)
            Dim device As BXProgrammer = DeviceList.SelectedDevice
            If Not BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(device, True) Then Return
            If Not IO.File.Exists(FileBox.Text) Then
                MsgBox(String.Format(StringProvider.Strings.Files.Messages.FileXNotFound, FileBox.Text), MsgBoxStyle.Information, My.Application.Info.ProductName)
                Return
            End If
            Dim target As BxFirmwareTarget = CType([Enum].Parse(GetType(BxFirmwareTarget), CStr(TargetCombo.SelectedItem)), BxFirmwareTarget)
            Dim ok As Boolean
            Dim failure As String = Nothing
            Try
                ok = device.LoadFirmwareFileIntoDevice(FileBox.Text, target, ProgressBar, 0, 100)
            Catch ex As Exception
                failure = ex.Message
            End Try
            MsgBox(If(ok, StringProvider.Strings.Common.Success, StringProvider.Strings.Common.Failed & If(failure Is Nothing, "", ": " & failure)), If(ok, MsgBoxStyle.Information, MsgBoxStyle.Critical), My.Application.Info.ProductName)
        End Sub

    End Class

End Namespace
