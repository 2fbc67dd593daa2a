Option Compare Text

Imports System.IO
Imports Bridalio.Hardware
Imports Bridalio.Shared
Imports Bridalio.Windows.Forms

Partial Public Class MainForm
    Inherits BxCustomForm
    Implements Bridalio.Localizer.ILanguageObserver

#Region "Settings"

#Region "Global programmer settings"
    Private Sub WriteGlobalProgrammerSettings(ByVal sw As StreamWriter)
        sw.WriteLine()
        sw.WriteLine(";**************************************")
        sw.WriteLine("; Global Programmer Settings")
        sw.WriteLine(";**************************************")

        ' & converts non-string values to text, so lines without ToString still concatenate.
        sw.WriteLine("    Fill unused bytes with: " & GlobalProgrammerSettings.FillUnusedBytesWith)
        sw.WriteLine("    Mirror Buffer: " & GlobalProgrammerSettings.MirrorBufferDataOnHigherChipAddressLines.ToString)
        sw.WriteLine("    Byte order: " & GlobalProgrammerSettings.ByteOrderAt16BitChips.ToString)

        sw.WriteLine("    Verify voltage minimal: " & GlobalProgrammerSettings.RunVerifyMin.ToString)
        sw.WriteLine("    Verify voltage nominal: " & GlobalProgrammerSettings.RunVerifyNominal.ToString)
        sw.WriteLine("    Verify voltage maximal: " & GlobalProgrammerSettings.RunVerifyMax.ToString)

        sw.WriteLine("    Test pin contacts: " & GlobalProgrammerSettings.TestPinContacts.ToString)
        sw.WriteLine("    Overcurrent monitoring: " & GlobalProgrammerSettings.OverCurrentMonitoring.ToString)

        sw.WriteLine("    Verify Check Number: " & GlobalProgrammerSettings.VerifyNum)
    End Sub
#End Region

#Region "production mode programmer specific settings"
    ''' <summary>
    ''' Writes the three global production flags, then one block for each Ultra or PromMaster
    ''' programmer. Chip options are added only when option specification is enabled and the
    ''' programmer has options.
    ''' </summary>
    Private Sub WriteProductionModeProgrammerSpecificSettings(ByVal sw As StreamWriter)
        sw.WriteLine()
        sw.WriteLine(";**************************************")
        sw.WriteLine("; Specific programmer settings ")
        sw.WriteLine(";**************************************")

        sw.WriteLine("    Use programmer specified chip: " & BxUsbDeviceManager.Singleton.ProductionControlSpecifyChipEnabled.ToString)
        sw.WriteLine("    Use programmer specified file: " & BxUsbDeviceManager.Singleton.ProductionControlSpecifyFileEnabled.ToString)
        sw.WriteLine("    Use programmer specified chip options: " & BxUsbDeviceManager.Singleton.ProductionControlSpecifyOptionsEnabled.ToString)

        ' The upper bound is evaluated once, before the loop starts. i is the collection index, so
        ' skipped or Nothing entries leave gaps in the numbers written at "Specific programmer
        ' setting".
        For i As Integer = 0 To BxUsbDeviceManager.Singleton.Count - 1
            Dim cp As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(i)

            If (cp IsNot Nothing) Then
                ' VB Case branches never fall through, so the empty Cases make these models write
                ' nothing rather than reach Case Else.
                Select Case (cp.DeviceModel)

                    Case BxDeviceModel.BX32, BxDeviceModel.BX32P, BxDeviceModel.BX40, BxDeviceModel.BX48, BxDeviceModel.Bx24, BxDeviceModel.Bx24s, BxDeviceModel.Bx24PlusR3, BxDeviceModel.Bx38
                    Case BxDeviceModel.PromTestPro
                    Case BxDeviceModel.T48
                    Case BxDeviceModel.Jeg3

                    Case BxDeviceModel.Ultra48, BxDeviceModel.Ultra48_BTX, BxDeviceModel.Ultra96, BxDeviceModel.Ultra144, BxDeviceModel.Ultra192, BxDeviceModel.PromMaster
                        sw.WriteLine()
                        sw.WriteLine(";**************************************")
                        sw.WriteLine("  Specific programmer setting: " & i)
                        sw.WriteLine(";**************************************")
                        sw.WriteLine("    Programmer used in production: " & cp.ProdControl.UsedInProduction.ToString)
                        sw.WriteLine(" ; Destination chip settings:")
                        ' -1 means no chip is assigned, and then both the variant id and the name
                        ' are left out.
                        If cp.ProdControl.ProgrammerSpecificChipVariantID <> -1 Then
                            sw.WriteLine("    Destination chip variant id: " & cp.ProdControl.ProgrammerSpecificChipVariantID)
                            sw.WriteLine("    Destination chip name: " & cp.ProdControl.ProgrammerSpecificChipName)
                        End If
                        sw.WriteLine()
                        ' The file section depends on the global flag. With an empty file name,
                        ' only the header and a blank line are written.
                        If BxUsbDeviceManager.Singleton.ProductionControlSpecifyFileEnabled Then
                            sw.WriteLine(" ; File dialog:")
                            If (cp.ProdControl.ProgrammerSpecificFileName <> "") Then
                                sw.WriteLine("    FileName: " & cp.ProdControl.ProgrammerSpecificFileName)
                            End If
                            sw.WriteLine()
                        End If
                        ' Equals(True) gives the same result as testing the Boolean directly.
                        If BxUsbDeviceManager.Singleton.ProductionControlSpecifyOptionsEnabled.Equals(True) Then
                            If (cp.ProdControl.ProgrammerSpecificChipOptions IsNot Nothing) Then
                                WriteChipOptionSettings(cp.ProdControl.ProgrammerSpecificChipOptions, sw)
                            End If
                        End If

                    Case BxDeviceModel.BE
                    Case BxDeviceModel.LPT

                    ' Any model not listed above throws, which stops the report partway and leaves
                    ' only the lines already written. A new BxDeviceModel value needs its own Case
                    ' here.
                    Case Else
                        Throw New Exception("Unknown device model at WriteProductionModeProgrammerSpecificSettings detected")
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes nothing when chipOptions is Nothing. Otherwise it writes the split option once, then
    ''' one numbered block for each chip memory.
    ''' </summary>
    Private Sub WriteChipOptionSettings(ByVal chipOptions As BxChipOptionSettings, ByVal sw As StreamWriter)
        If (chipOptions IsNot Nothing) Then
            sw.WriteLine(" ; Chip option settings:")

            sw.WriteLine("    Split option: " & chipOptions.ChipWorkDataSettings.SplitOption.ToString)
            ' Memories are numbered from 0 in enumeration order. The counter is increased at the
            ' end of each pass.
            Dim MemoryChipNumber As Integer = 0
            For Each ThisChipMemorySettings As BxChipMemory In chipOptions.ChipMemories

                sw.WriteLine("    Chip memory number: " & MemoryChipNumber)

                sw.WriteLine("    Memory used: " & ThisChipMemorySettings.UserSettings.UseChipMemory.ToString)
                ' The address range is written only when a specific area is in use. It is given as
                ' word addresses.
                If ThisChipMemorySettings.UserSettings.UseSpecificChipMemoryArea Then
                    sw.WriteLine("    Memory first used address: " & ThisChipMemorySettings.UserSettings.ChipMemoryFirstUsedWordAddress)
                    sw.WriteLine("    Memory last used address: " & ThisChipMemorySettings.UserSettings.ChipMemoryLastUsedWordAddress)
                End If
                ' Only the first used buffer byte, rounded up, is written. No last byte is
                ' written.
                If ThisChipMemorySettings.UserSettings.UseSpecificBufferArea Then
                    sw.WriteLine("    Buffer first used byte: " & ThisChipMemorySettings.UserSettings.BufferFirstUsedByteAddress_RoundedUp)
                End If
                Dim sectorListing As String = Number.GetTextListingFromArray(ThisChipMemorySettings.UserSettings.SectorProtection)
                ' An empty or Nothing listing leaves out the sector protection line.
                If Not String.IsNullOrEmpty(sectorListing) Then
                    sw.WriteLine("    Sector protection: " & sectorListing)
                End If

                '------------------------------------------------------------------------
                'Memory related method parameters
                '------------------------------------------------------------------------
                For Each ChipMemoryMethod As BxMethod In ThisChipMemorySettings.ChipMemoryMethods
                    For Each Value As BxChipMethodParameterUserSpecific In ChipMemoryMethod.UserOptionMethodParameters
                        ' Fields are a constant 0, then number, user value, default value and
                        ' name. A parameter name containing ", " can't be split back out reliably.
                        Dim str As String = "    Memory method parameter: 0, " & Value.ParameterNumber & ", " & Value.UserValue & ", " & Value.DefaultValue & ", " & Value.ParameterName
                        ' The copy fields are appended only when visible, so parameter lines have
                        ' either five or seven fields.
                        If (Value.UserValueCopyToBufferVisible) Then
                            str &= ", copy: " & Value.UserValueCopyToBufferEnabled.ToString
                            str &= ", copy to address: " & Value.UserValueCopyToBufferByteAddress.ToString
                        End If
                        sw.WriteLine(str)
                    Next
                Next

                '------------------------------------------------------------------------
                'ChipCodeSnippetMethods related method parameters
                '------------------------------------------------------------------------
                For Each ChipCodeSnippetMethods As BxCodeSnippetMethod In ThisChipMemorySettings.ChipCodeSnippetMethods
                    For Each Value As BxChipMethodParameterUserSpecific In ChipCodeSnippetMethods.UserOptionMethodParameters
                        ' Same layout as the memory method parameters. Only the "cs" label tells
                        ' the two kinds apart.
                        Dim str As String = "    Memory cs method parameter: 0, " & Value.ParameterNumber & ", " & Value.UserValue & ", " & Value.DefaultValue & ", " & Value.ParameterName
                        If (Value.UserValueCopyToBufferVisible) Then
                            str &= ", copy: " & Value.UserValueCopyToBufferEnabled.ToString
                            str &= ", copy to address: " & Value.UserValueCopyToBufferByteAddress.ToString
                        End If
                        sw.WriteLine(str)
                    Next
                Next

                sw.WriteLine("    Real time clock option: " & ThisChipMemorySettings.UserSettings.RealTimeClockDateTimeOption.ToString)
                sw.WriteLine("    Real time clock date time: " & ThisChipMemorySettings.UserSettings.RealTimeClockDateTime)
                sw.WriteLine("    Real time clock calibration: " & ThisChipMemorySettings.UserSettings.RealTimeClockCalibration)

                ' The NAND block reads chipOptions.ChipWorkDataSettings, not the current memory,
                ' so the same block is repeated once for each memory in ChipMemories.
                If chipOptions.ChipWorkDataSettings.ChipIsNandFlash Then
                    sw.WriteLine()
                    sw.WriteLine("    ; NAND chip options:")
                    ' Option Compare Text affects only comparisons, so ToLower is what makes this
                    ' value lowercase.
                    sw.WriteLine("    invalid block management: " & chipOptions.ChipWorkDataSettings.InvalidBlockManagment.ToString.ToLower)
                    sw.WriteLine("    Spare area usage: " & chipOptions.ChipWorkDataSettings.NandSpareAreaUsage.ToString)
                    sw.WriteLine("    User area start block: " & chipOptions.ChipWorkDataSettings.UserAreaStartBlock.ToString)
                    sw.WriteLine("    User area number of blocks: " & chipOptions.ChipWorkDataSettings.UserAreaNumberOfBlocks.ToString)
                    sw.WriteLine("    Check for required valid block area: " & chipOptions.ChipWorkDataSettings.CheckForRequiredValidBlockArea.ToString)
                    sw.WriteLine("    Required valid block area start block: " & chipOptions.ChipWorkDataSettings.RequiredValidBlockAreaStartBlock.ToString)
                    sw.WriteLine("    Required valid block area number of blocks: " & chipOptions.ChipWorkDataSettings.RequiredValidBlockAreaNumberOfBlocks.ToString)
                    sw.WriteLine("    Check for max invalid blocks in user area: " & chipOptions.ChipWorkDataSettings.CheckForMaxInvalidBlocksInUserArea.ToString)
                    sw.WriteLine("    Allowed number of invalid blocks in user area: " & chipOptions.ChipWorkDataSettings.AllowedNumberOfInvalidBlocksInUserArea.ToString)
                    sw.WriteLine("    Check for max invalid blocks in device: " & chipOptions.ChipWorkDataSettings.CheckForMaxInvalidBlocksInDevice.ToString)
                    sw.WriteLine("    Allowed number of invalid blocks in device: " & chipOptions.ChipWorkDataSettings.AllowedNumberOfInvalidBlocksInDevice.ToString)
                End If

                ' Like the NAND block, the ISP block is chip-wide and is repeated for each memory.
                If chipOptions.ChipWorkDataSettings.IspAccess Then
                    sw.WriteLine()
                    sw.WriteLine("    ; ISP chip options:")
                    sw.WriteLine("    isp power target system by programmer: " & chipOptions.ChipWorkDataSettings.IspPowerTargetSystemByProgrammer.ToString)
                    sw.WriteLine("    isp power voltage mV: " & chipOptions.ChipWorkDataSettings.IspPowerVoltage_mV.ToString)
                    sw.WriteLine("    isp power up wait time ms: " & chipOptions.ChipWorkDataSettings.IspPowerUpWaitTime_ms.ToString)
                    sw.WriteLine("    isp before power down wait time ms: " & chipOptions.ChipWorkDataSettings.IspBeforePowerDownWaitTime_ms.ToString)
                    sw.WriteLine("    isp power down wait time ms: " & chipOptions.ChipWorkDataSettings.IspPowerDownWaitTime_ms.ToString)
                    sw.WriteLine("    isp check power before access: " & chipOptions.ChipWorkDataSettings.IspCheckPowerBeforeAccess.ToString)
                    sw.WriteLine("    isp check power voltage mV: " & chipOptions.ChipWorkDataSettings.IspCheckPowerVoltage_mV.ToString)
                    sw.WriteLine("    isp power target system by programmer remains after access: " & chipOptions.ChipWorkDataSettings.IspPowerTargetSystemByProgrammerRemainsAfterAccess.ToString)
                    sw.WriteLine("    isp additionally wait after reset on: " & chipOptions.ChipWorkDataSettings.IspAdditionallyWaitAfterResetOn.ToString)
                    sw.WriteLine("    isp additionally wait after reset on ms: " & chipOptions.ChipWorkDataSettings.IspAdditionallyWaitAfterResetOn_ms.ToString)
                End If

                MemoryChipNumber += 1
            Next
            sw.WriteLine()
        End If
    End Sub

    ''' <summary>
    ''' Writes nothing when SerialNumbers is Nothing. Every field below is written whatever the
    ''' mode, including generator fields when a file is used.
    ''' </summary>
    Private Sub WriteSerialNumberSettings(ByVal SerialNumbers As SerialNumberSettings, ByVal sw As StreamWriter)
        If (SerialNumbers IsNot Nothing) Then
            sw.WriteLine(" ; Serial number settings:")
            ' Only these three modes write a mode line. Any other value writes no mode line, but
            ' the rest of the block is still written.
            Select Case SerialNumbers.SerialNumberMode
                Case SerialNumberSettings.SerialNumberModeEnum.Off
                    sw.WriteLine("    Serial number mode: Off")
                Case SerialNumberSettings.SerialNumberModeEnum.File
                    sw.WriteLine("    Serial number mode: File")
                Case SerialNumberSettings.SerialNumberModeEnum.Generator
                    sw.WriteLine("    Serial number mode: Generator")
            End Select

            sw.WriteLine("    Serial number file: " & SerialNumbers.FileName)
            sw.WriteLine("    Actual position: " & SerialNumbers.ActualPosition)
            sw.WriteLine("    Chip address for the first serial byte: " & SerialNumbers.ChipAddressStartSerialNumberFromGenerator)
            sw.WriteLine("    Number of serial number bytes: " & SerialNumbers.NumberOfBytesGenerator)
            sw.WriteLine("    Next serial number: " & SerialNumbers.NextSerialNumberDec)
            sw.WriteLine("    Serial number increment by: " & SerialNumbers.IncrementBy)
            sw.WriteLine("    Endian: " & SerialNumbers.Endian.ToString)
            sw.WriteLine("    Number base: " & SerialNumbers.NumberBase.ToString)
            sw.WriteLine("    Number format: " & SerialNumbers.NumberFormat.ToString)
            sw.WriteLine()
        End If
    End Sub
#End Region

#End Region

End Class
