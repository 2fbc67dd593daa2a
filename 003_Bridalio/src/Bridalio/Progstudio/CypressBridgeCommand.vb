Imports Bridalio.Hardware
Imports Bridalio.Localizer
Imports Bridalio.Windows.Forms

Namespace Bridalio.Progstudio
''' <summary>
''' Command that writes the active system's single hex output to a Cypress USB bridge, either to the
''' serial EEPROM or to RAM.
''' </summary>
Public Class CypressBridgeCommand : Inherits BxAbstractProgStudioCommand

#Region "Construction"
    ''' <summary>
    ''' One shared instance. The constructor adds event handlers, so a second instance would
    ''' register them again.
    ''' </summary>
    Private Shared m_instance As CypressBridgeCommand
    ''' <summary>
    ''' Later calls return the existing instance and ignore ide.
    ''' </summary>
    Public Shared Function GetCommand(ByVal ide As BxProgStudio) As CypressBridgeCommand
        If m_instance Is Nothing Then
            m_instance = New CypressBridgeCommand(ide)
        End If
        Return m_instance
    End Function
#End Region

#Region "Properties"
    ''' <summary>
    ''' Device index chosen last time in the selection dialog. It is range-checked before reuse
    ''' because the device list can shrink.
    ''' </summary>
    Private m_lastIndex As Integer = 0
#End Region

#Region "Methods"

    ''' <summary>
    ''' Builds an IIC image from the tools-folder hex file plus inputFilename and writes it to the
    ''' EEPROM of device deviceIndex. Work files use fixed names in the temp folder and are deleted
    ''' afterwards.
    ''' </summary>
    Private Sub LoadToEEprom(ByVal deviceIndex As Integer, ByVal inputFilename As String)
        Dim tempPath As String = IO.Path.GetTempPath()
        Dim intelHexTempFile As String = "intermediate.hex"
        Dim binaryTempFileIn As String = "temp.bin"
        Dim iicTempFile As String = "temp.iic"

        'The "do not ask again" choice is not saved, it only lasts until the program is closed.
        Static noAskAgain As Boolean
        ' Yes turns EEPROM programming off after this write succeeds. The flag applies to this
        ' call only.
        Dim oneTimeNoAskAgain As Boolean = False

        If Not noAskAgain Then
            Dim pResult As DialogResult = BxMsgBox.ShowDialog(StringProvider.Strings.ISP.Messages.DoYouWantToDisableEEPromProgrammingAfterSuccessfulProgramming, MessageBoxButtons.YesNoCancel, SystemIcons.Question.ToBitmap(), MessageBoxDefaultButton.Button3, StringProvider.Strings.Common.DoNotAskAgain, My.Application.Info.ProductName, Nothing)
            If pResult = DialogResult.Yes Then
                oneTimeNoAskAgain = True
            ElseIf pResult = DialogResult.Cancel Then
                Exit Sub
            End If
            ' Only reached on Yes or No. A Cancel with the box ticked is not remembered.
            noAskAgain = BxMsgBox.CheckBoxResult
        End If

        Dim cyBridgeToolsTempFile As String = IO.Path.Combine(BxProgStudio.GetToolsFolderPath(), intelHexTempFile)

        Dim iicFile As String = IO.Path.Combine(tempPath, iicTempFile)
        Dim bridgeTempFile As String = IO.Path.Combine(tempPath, intelHexTempFile)

        ' Both copies overwrite leftovers from an earlier run. They run before the Try, so the
        ' Finally cleanup covers only failures after this point.
        IO.File.Copy(cyBridgeToolsTempFile, bridgeTempFile, True)
        Dim interTempFile As String = IO.Path.Combine(tempPath, binaryTempFileIn)
        IO.File.Copy(inputFilename, interTempFile, True)

        Try
            ' A failed conversion ends the method. The Finally block still removes the work files.
            If Not BxIICConverter.ConvertFile(bridgeTempFile, interTempFile, iicFile) Then
                MsgBox(StringProvider.Strings.ISP.Messages.ErrorDuringBuildingIICFile, MsgBoxStyle.Critical, My.Application.Info.ProductName)
                Exit Sub
            End If

            If Not ProgStudio.CypressUSBBridge1.LoadToSEEprom(ProgStudio.CypressUSBBridge1.Devices(deviceIndex), iicFile) Then
                ProgStudio.OutputList.AddLine(StringProvider.Strings.ISP.Messages.ProgrammingOfFirmwareFailed)
            Else
                ProgStudio.OutputList.AddLine(StringProvider.Strings.ISP.Messages.FirmwareIsSuccessesfullyWrittenToEEProm)

                If oneTimeNoAskAgain Then
                    ' The setting is cleared only after a successful write, so a failed write
                    ' keeps EEPROM programming on for the next attempt.
                    Software.Settings.ProgStudio.Cypress.ProgrammEEProm = False
                End If
            End If
        Finally
            ' File.Delete does not throw for a missing file, so cleanup also works when the IIC
            ' file was never produced.
            IO.File.Delete(iicFile)
            IO.File.Delete(interTempFile)
            IO.File.Delete(bridgeTempFile)
        End Try
    End Sub

    ''' <summary>
    ''' Failures are collected in two rounds and shown together. The first round checks settings and
    ''' devices; the second checks the output folder after an optional build.
    ''' </summary>
    Public Overrides Sub Execute()
        Dim outfiles() As String = Nothing
        Dim errorList As New System.Text.StringBuilder

        If ProgStudio.CypressUSBBridge1.CountOfConnectedDevices = 0 Then
            errorList.AppendLine(StringProvider.Strings.ISP.Messages.ThereIsNoUSBDeviceOfCypressConnected & ".")
        End If

        If Not Software.Settings.ProgStudio.Assembler.CreateIntelHexOutput Then
            errorList.AppendLine(StringProvider.Strings.ISP.Messages.TheIntelHexOutputIsntEnabled & ".")
        End If

        If Not Software.Settings.ProgStudio.Assembler.IntelHexExtention.Equals(".hex", StringComparison.CurrentCultureIgnoreCase) Then
            errorList.AppendLine(StringProvider.Strings.ISP.Messages.TheFileExtentionOfIntelHexIsntHex & ".")
        End If

        If ProgStudio.Projectmanager1.ActiveSystem Is Nothing Then
            errorList.AppendLine(StringProvider.Strings.ISP.Messages.ThereIsNoActiveSystemPresent & ".")
        End If

        If errorList.Length > 0 Then
            MsgBox(StringProvider.Strings.ISP.Messages.UnableToProgramTheFirmwareBecause & ":" & vbCrLf & errorList.ToString(), MsgBoxStyle.Information, My.Application.Info.ProductName)
            Exit Sub
        End If

        ' The build runs before the output folder is scanned, so the hex list reflects what the
        ' build left there. An assembler build ends in the background: its files are written when
        ' the build command is free again.
        If Software.Settings.ProgStudio.Cypress.BuildBeforeLoad Then
            Dim build As BuildCommand = ProgStudio.Commands(PsCommands.Build)
            build.Execute()
            While build.IsBusy
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
        End If

        Dim psystem As Systemnode = ProgStudio.Projectmanager1.ActiveSystem
        Dim out As String = psystem.Out.FileSystemPath

        If Not IO.Directory.Exists(out) Then
            errorList.AppendLine(StringProvider.Strings.ISP.Messages.TheOutputDirectoryDoesntExist & ".")
        Else
            outfiles = IO.Directory.GetFiles(out, "*.hex")
            If outfiles.Length = 0 Then
                errorList.AppendLine(StringProvider.Strings.ISP.Messages.TheOutputDirectoryDoesntContainAHexFile & ".")
            End If
        End If

        If errorList.Length > 0 Then
            MsgBox(StringProvider.Strings.ISP.Messages.UnableToProgramTheFirmwareBecause & ":" & vbCrLf & errorList.ToString(), MsgBoxStyle.Information, My.Application.Info.ProductName)
            Exit Sub
        End If

        'Wir müssen wählen wenn mehr als ein device connected ist.
        Dim selectedDevice As Integer = 0

        ' With exactly one device the dialog is skipped and index 0 is used.
        If ProgStudio.CypressUSBBridge1.CountOfConnectedDevices > 1 Then
            Using selectDeviceDialog As New ChooseCypressDeviceDialog()
                Dim deviceNames As String() = ProgStudio.CypressUSBBridge1.GetNamesOfDevices()
                selectDeviceDialog.SetupListViewEntrys(deviceNames)
                ' If devices were unplugged since the last choice, an index past the list falls
                ' back to 0.
                If m_lastIndex >= 0 AndAlso m_lastIndex < deviceNames.Length Then
                    selectedDevice = m_lastIndex
                End If
                selectDeviceDialog.SelectedIndex = selectedDevice
                If selectDeviceDialog.ShowDialog() = DialogResult.OK Then
                    selectedDevice = selectDeviceDialog.SelectedIndex
                    m_lastIndex = selectDeviceDialog.SelectedIndex
                Else
                    Return 'Cancel by the user
                End If
            End Using

        End If

        ' Exactly one hex file is required. Zero was rejected above, so this only catches several
        ' files.
        If outfiles.Length <> 1 Then
            MsgBox(StringProvider.Strings.ISP.Messages.ThereAreMoreThenOneHexfilesInOutputFolder, MsgBoxStyle.Information, My.Application.Info.ProductName)
            Exit Sub
        End If

        ProgStudio.WindowOutput.Open(TD.SandDock.WindowOpenMethod.OnScreenActivate)
        ProgStudio.OutputList.AddLine(StringProvider.Strings.ISP.Messages.FirmwareOfMCUWillBeProgrammed)

        ' The EEPROM path finishes before returning. The RAM path reports its result in
        ' CypressBridge_LoadRamComplete.
        If Software.Settings.ProgStudio.Cypress.ProgrammEEProm Then
            LoadToEEprom(selectedDevice, outfiles(0))
        Else
            ProgStudio.CypressUSBBridge1.LoadRamAsync(ProgStudio.CypressUSBBridge1.Devices(selectedDevice), outfiles(0))
        End If

    End Sub

    ''' <summary>
    ''' Any e.Error is reported as a failure. Otherwise the success line is written.
    ''' </summary>
    Private Sub CypressBridge_LoadRamComplete(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        If e.Error Is Nothing Then
            ProgStudio.OutputList.AddLine(StringProvider.Strings.ISP.Messages.FirmwareIsSuccessesfullyWrittenToEEProm)
        Else
            ProgStudio.OutputList.AddLine(StringProvider.Strings.ISP.Messages.ProgrammingOfFirmwareFailed)
        End If
    End Sub

    ''' <summary>
    ''' Private, so instances come only from GetCommand and both handlers are added once.
    ''' </summary>
    Private Sub New(ByVal context As BxProgStudio)
        MyBase.New(context)
        AddHandler context.CypressBrigdeButton.Activate, AddressOf OnExecute
        AddHandler context.CypressUSBBridge1.LoadRamComplete, AddressOf CypressBridge_LoadRamComplete
    End Sub

#End Region

End Class
End Namespace
