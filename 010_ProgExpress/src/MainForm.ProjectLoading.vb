Option Compare Text

Imports System.Reflection.BindingFlags
Imports System.Threading
Imports Bridalio
Imports Bridalio.Hardware
Imports Bridalio.Hardware.ProcessControl
Imports Bridalio.Software.BxAssemblyInformationEx
Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Shared.Expressions
Imports Bridalio.Shared.License
Imports Bridalio.Software
Imports Bridalio.Windows.Forms
Imports System.IO
Imports System.IO.Directory
Imports System.IO.File

Partial Public Class MainForm
    Inherits BxCustomForm

#Region "Project"
    ''' <summary>
    ''' Loads a saved project file and applies it to every work mode. An empty name or a missing
    ''' file only shows a message when ShowErrorMsgIfNotExists is set. An invalid path always shows
    ''' a message. Any exception while parsing or applying is caught and shown with the line being
    ''' read, so this method does not throw for bad file content.
    ''' </summary>
    Public Sub LoadProjectFile(ByVal FileName As String, ByVal ShowErrorMsgIfNotExists As Boolean)
        If FileName = "" Then
            If ShowErrorMsgIfNotExists Then
                BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Files.Messages.CantFindFile & FileName)
            End If
            Return
        End If
        If Not BxPathUtility.IsValidFilePath(FileName) Then
            BxMsgBox.ShowDialog(String.Format(Localizer.StringProvider.Strings.Files.Messages.InvalidFilename, FileName))
            Return
        End If
        Dim fi = New IO.FileInfo(FileName)
        If Not fi.Exists Then
            If ShowErrorMsgIfNotExists Then BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Files.Messages.CantFindFile & FileName)
            Return
        End If

        ' The previous cursor is kept so it can be restored before each dialog and at the end.
        Dim cr = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        ' This is recorded before parsing, so it stays set even if the file later fails to load.
        LastProjectOpenedOrSavedThisSession = FileName

        ' Fresh objects replace the previous ones, so keys missing from the file keep default
        ' values instead of values from the last project. The controls only receive these objects
        ' after the whole file has parsed without error.
        ProgramModeSettings = New ProcessControlSettings
        CopyModeSettings = New ProcessControlSettings
        ReadModeSettings = New ProcessControlSettings
        ProductionModeSettings = New ProcessControlSettings
        HexEditorSettings = New BxHexDataControl.BxHexEditorSettings

        ' FileShare.ReadWrite lets the file be read while another process still has it open for
        ' writing. Disposing the reader also closes the stream.
        Using sr = New IO.StreamReader(New IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
            Dim txt = ""

            ' make sure to reset it because we use the characters in Checksum Calculator which get deleted on load
            CharacterCheckAtPepFiles = ""

            Try

                ' Eight slots with indices 0 to 7. A higher "specific programmer setting" index
                ' throws and the load is reported as failed. Slots never named in the file stay
                ' Nothing and are passed on as they are.
                Dim Settings() As ProcessControlSettings = New ProcessControlSettings(7) {}
                Dim ModeSettings As ProcessControlSettings = Nothing
                Dim ChipOptions As BxChipOptionSettings = Nothing
                Dim SerialNumberOptions As SerialNumberSettings = Nothing
                Dim SingleFileObject As IChooseFileObject = Nothing
                Dim MultiFileObjectList As IList(Of IChooseFileObject) = Nothing

                ' These values carry over from one line to the next, so the order of keys in the
                ' file matters.
                Dim mode As ProgExpressModeEnum
                Dim memoryIndex As Integer
                ' This starts at 0. It only affects "chip offset" lines that come after a "use
                ' buffer data until" line.
                Dim useBufferDataUntil As Integer
                Dim programmerIndex As Integer

                While Not sr.EndOfStream()
                    txt = sr.ReadLine

                    ' filter comments
                    If txt.Contains(";") Then txt = txt.Substring(0, txt.IndexOf(";")).Trim

                    If txt <> "" Then
                        ' Only the first ':' separates key and value, so values may contain
                        ' colons, such as drive paths or the "copy:true" pairs in method
                        ' parameters.
                        Dim index = txt.IndexOf(":")
                        ' all options have to have this char
                        If index <= 0 Then Continue While
                        ' Keys are matched in lower case, so key spelling in the file is not case
                        ' sensitive.
                        Dim cmd = txt.Substring(0, index).Trim.ToLower
                        Dim arg = txt.Substring(txt.IndexOf(":") + 1).Trim

                        Dim itemIndex = -1
                        If cmd.Contains("(") Then
                            ' An index in parentheses is taken from the key. For example, "File
                            ' Path(2)" gives itemIndex 2 and cmd "file path". A missing ')' or a
                            ' non-numeric index throws and aborts the load. Keys without
                            ' parentheses keep itemIndex -1.
                            itemIndex = CInt(cmd.Substring(cmd.IndexOf("(") + 1, cmd.IndexOf(")") - cmd.IndexOf("(") - 1))
                            cmd = cmd.Substring(0, cmd.IndexOf("(")).Trim
                        End If

                        ' Every known key needs a Case here. An unrecognised key reaches Case Else
                        ' and aborts the whole load.
                        Select Case cmd
                            Case "pep-version"
                                pepFileVersion = arg
                            Case "active prog-express mode"
                                ' An unrecognised mode name leaves mode unchanged.
                                Select Case arg.ToLower
                                    Case "startscreen"
                                        mode = ProgExpressModeEnum.StartScreen
                                    Case "program"
                                        mode = ProgExpressModeEnum.ProgramChip
                                    Case "copy"
                                        mode = ProgExpressModeEnum.CopyChip
                                    Case "read"
                                        mode = ProgExpressModeEnum.ReadChip
                                    Case "production"
                                        mode = ProgExpressModeEnum.ProductionMode
                                    Case "hexeditor"
                                        mode = ProgExpressModeEnum.HexEditor
                                    Case "options"
                                        mode = ProgExpressModeEnum.SoftwareOptions
                                End Select
                            Case "connected programmers"
                                Dim num = CInt(BxValPlus(arg))
                                ' String.Contains is ordinal and case-sensitive, so only that
                                ' exact spelling skips the programmer count check.
                                If Not FileName.Contains("BxSettings.pep") Then
                                    If num > 0 Then
                                        'doesnt seem to work correctly the first time, a start of Prog-Express works
                                        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
                                        ' A different programmer count only warns; loading
                                        ' continues.
                                        If num <> BxUsbDeviceManager.Singleton.Count Then
                                            ' The wait cursor is removed before the modal dialog,
                                            ' and it is not set again afterwards.
                                            Cursor.Current = cr
                                            BxMsgBox.ShowDialog(String.Format(Localizer.StringProvider.Strings.Programmer.ConnectedProgrammerCountDifference, num.ToString, BxUsbDeviceManager.Singleton.Count))
                                        End If
                                    End If
                                End If


                                ' begin mode settings
                            Case "mode"
                                ' not all properties will be stored in the pep file
                                ' if we are not in hex editor or are new mode we store now the pending data
                                If ModeSettings IsNot Nothing Then
                                    ' File objects collected for the previous mode are handed to
                                    ' it before the next mode's lines start. Without this, they
                                    ' would be attached to the wrong mode.
                                    If SingleFileObject IsNot Nothing Then
                                        ModeSettings.SingleFileObject = SingleFileObject
                                        SingleFileObject = Nothing
                                    End If

                                    If MultiFileObjectList IsNot Nothing Then
                                        ModeSettings.MultiFileObjectList = MultiFileObjectList
                                        MultiFileObjectList = Nothing
                                    End If
                                End If

                                ' An unrecognised mode name keeps the previous ModeSettings, so
                                ' the following lines go on writing into it.
                                Select Case arg.ToLower
                                    Case "program"
                                        ModeSettings = ProgramModeSettings
                                        ModeSettings.ModeName = arg.ToLower
                                    Case "copy"
                                        ModeSettings = CopyModeSettings
                                        ModeSettings.ModeName = arg.ToLower
                                    Case "read"
                                        ModeSettings = ReadModeSettings
                                        ModeSettings.ModeName = arg.ToLower
                                    Case "production"
                                        ModeSettings = ProductionModeSettings
                                        ModeSettings.ModeName = arg.ToLower
                                    Case "hex-editor"
                                        ' In hex-editor mode, chip and serial number lines write
                                        ' into the hex editor settings instead of a work mode.
                                        ModeSettings = Nothing
                                        ChipOptions = HexEditorSettings.ChipOptionSettings
                                        SerialNumberOptions = HexEditorSettings.SerialNumberSet
                                End Select

                                If ModeSettings IsNot Nothing Then
                                    ' Later lines change the mode's own option objects in place,
                                    ' so nothing has to be copied back afterwards.
                                    ChipOptions = ModeSettings.ChipOptionSettings
                                    SerialNumberOptions = ModeSettings.SerialNumbers
                                End If

                            Case "file path"
                                ' we ignore those which have an unknown index
                                If itemIndex >= 0 AndAlso itemIndex < fi.Length Then
                                    ' The list is padded with empty entries, so indexes may arrive
                                    ' in any order. For example, a first "file path(2)" creates
                                    ' three entries, with 0 and 1 left blank.
                                    If MultiFileObjectList Is Nothing Then MultiFileObjectList = New List(Of IChooseFileObject)
                                    Do Until itemIndex < MultiFileObjectList.Count
                                        MultiFileObjectList.Add(New ChooseFileObject)
                                    Loop

                                    MultiFileObjectList(itemIndex).FilePath = arg
                                End If
                            Case "filename"
                                ' The same path goes both to the mode and to its single-file
                                ' object.
                                ModeSettings.FileName = arg

                                If SingleFileObject Is Nothing Then SingleFileObject = New ChooseFileObject
                                SingleFileObject.FilePath = arg

                            Case "multifilemode"
                                Dim isMultiFileMode As Boolean
                                ' An unparsable value leaves the current setting unchanged and
                                ' does not abort the load. The same holds for the other TryParse
                                ' cases below.
                                If Boolean.TryParse(arg, isMultiFileMode) Then
                                    ModeSettings.MultiFileMode = isMultiFileMode
                                End If

                                ' file object properties
                            Case "document buffer offset"
                                If itemIndex >= 0 AndAlso itemIndex < fi.Length Then
                                    Dim bufferOffset As Long
                                    If Long.TryParse(arg, bufferOffset) Then
                                        If MultiFileObjectList Is Nothing Then MultiFileObjectList = New List(Of IChooseFileObject)
                                        Do Until itemIndex < MultiFileObjectList.Count
                                            MultiFileObjectList.Add(New ChooseFileObject)
                                        Loop
                                        MultiFileObjectList(itemIndex).BufferOffset = bufferOffset
                                    End If
                                End If

                            Case "checksum algorithm"
                                ' Without an index the algorithm applies to the single-file
                                ' object; with an index it applies to that entry of the multi-file
                                ' list.
                                Dim csa As Bridalio.Shared.Security.ChecksumProvider.HashAlgorithm = Bridalio.Shared.Security.ChecksumProvider.ParseShortAlgorithmName(arg)

                                If itemIndex >= 0 Then
                                    If itemIndex < fi.Length Then
                                        If MultiFileObjectList Is Nothing Then MultiFileObjectList = New List(Of IChooseFileObject)
                                        Do Until itemIndex < MultiFileObjectList.Count
                                            MultiFileObjectList.Add(New ChooseFileObject)
                                        Loop

                                        MultiFileObjectList(itemIndex).ChecksumAlgorithm = csa
                                    End If
                                Else
                                    If SingleFileObject Is Nothing Then SingleFileObject = New ChooseFileObject

                                    SingleFileObject.ChecksumAlgorithm = csa

                                End If

                            Case "further information"
                                Dim enableFInfo As Boolean
                                If Boolean.TryParse(arg, enableFInfo) Then
                                    If itemIndex >= 0 Then
                                        If itemIndex < fi.Length Then
                                            If MultiFileObjectList Is Nothing Then MultiFileObjectList = New List(Of IChooseFileObject)
                                            Do Until itemIndex < MultiFileObjectList.Count
                                                MultiFileObjectList.Add(New ChooseFileObject)
                                            Loop

                                            MultiFileObjectList(itemIndex).FurtherInformation = enableFInfo
                                        End If
                                    Else
                                        If SingleFileObject Is Nothing Then SingleFileObject = New ChooseFileObject

                                        SingleFileObject.FurtherInformation = enableFInfo

                                    End If
                                End If

                                ' chip settings
                                ' begin chip settings
                            Case "source chip variant id"
                                ModeSettings.SourceChipVariantID = CInt(BxValPlus(arg))
                                ' Chip options are created from the variant ID only when the
                                ' current mode did not already provide them.
                                If ChipOptions Is Nothing Then
                                    ChipOptions = New BxChipOptionSettings(CInt(BxValPlus(arg)))
                                    ModeSettings.ChipOptionSettings = ChipOptions
                                End If

                            Case "source chip name"
                                ModeSettings.SourceChipName = arg

                            Case "destination chip variant id"
                                ModeSettings.DestinationChipVariantID = CInt(BxValPlus(arg))
                                If ChipOptions Is Nothing Then
                                    ChipOptions = New BxChipOptionSettings(CInt(BxValPlus(arg)))
                                    ModeSettings.ChipOptionSettings = ChipOptions
                                End If

                            Case "destination chip name"
                                ModeSettings.DestinationChipName = arg

                                'chip memory
                            Case "chip memory number"
                                ' This index stays in effect for all following memory lines,
                                ' across modes, until the next "chip memory number" line.
                                memoryIndex = CInt(arg)
                            Case "memory used"
                                ' An index outside the chip's memories skips this line instead of
                                ' failing.
                                If ChipOptions IsNot Nothing AndAlso memoryIndex < ChipOptions.ChipMemories.Count Then
                                    ChipOptions.ChipMemories(memoryIndex).UserSettings.UseChipMemory = CBool(arg)
                                End If
                            Case "buffer first used byte"
                                If ChipOptions IsNot Nothing Then
                                    ChipOptions.ChipMemories(memoryIndex).UserSettings.SetBufferFirstUsedByteAddress(CLng(arg))
                                    ' A stored first byte implies that a specific buffer area is
                                    ' used, so the flag is switched on together with it.
                                    ChipOptions.ChipMemories(memoryIndex).UserSettings.UseSpecificBufferArea = True
                                End If
                            Case "memory first used address"
                                If ChipOptions IsNot Nothing Then
                                    ChipOptions.ChipMemories(memoryIndex).UserSettings.SetChipMemoryFirstUsedWordAddress(CLng(arg), True)
                                    ChipOptions.ChipMemories(memoryIndex).UserSettings.UseSpecificChipMemoryArea = True
                                End If
                            Case "memory last used address"
                                If ChipOptions IsNot Nothing Then
                                    ChipOptions.ChipMemories(memoryIndex).UserSettings.SetChipMemoryLastUsedWordAddress(CLng(arg), True)
                                    ChipOptions.ChipMemories(memoryIndex).UserSettings.UseSpecificChipMemoryArea = True
                                End If
                            Case "sector protection"
                                Dim bs = ChipOptions.ChipMemories(memoryIndex).BlockStructure.Blocks.Count
                                ' The block count of the memory is passed along with the text
                                ' listing to build the protection array.
                                ChipOptions.ChipMemories(memoryIndex).UserSettings.SectorProtection = Number.GetArrayFromTextListing(arg, bs)
                                'chip memory method parameter
                            Case "memory method parameter"
                                If ChipOptions IsNot Nothing Then
                                    Dim tgtHostDataSourceFileName = ""
                                    ' The value is a comma-separated list. Field 1 is matched
                                    ' against ParameterNumber, field 2 becomes UserValue, and
                                    ' fields from 5 on are "key:value" pairs. For example,
                                    ' "x,3,7,0,,copy:true,copy to address:256" gives parameter 3
                                    ' the value 7, enables copying and sets copy address 256.
                                    ' Fewer than three fields throws and aborts the load.
                                    Dim cmdString = arg.Split(","c)
                                    Dim methodID = CInt(cmdString(1))
                                    Dim parameterNum = CInt(cmdString(2))
                                    Dim userValue As Integer
                                    If cmdString.Length >= 4 Then userValue = CInt(cmdString(3))
                                    If cmdString.Length >= 5 Then tgtHostDataSourceFileName = cmdString(4)
                                    If memoryIndex < ChipOptions.ChipMemories.Count Then
                                        Dim cms = ChipOptions.ChipMemories(memoryIndex)
                                        For Each cmm In cms.ChipMemoryMethods
                                            For Each cmmp In cmm.UserOptionMethodParameters
                                                If cmmp.ParameterNumber = methodID Then
                                                    cmmp.UserValue = parameterNum
                                                    For i = 5 To cmdString.Length - 1
                                                        ' A pair without ':' throws when field 1 is read.
                                                        Dim newCmdString = Split(cmdString(i), ":", , CompareMethod.Text)
                                                        Select Case newCmdString(0).Trim.ToLower
                                                            Case "copy"
                                                                cmmp.UserValueCopyToBufferEnabled = CBool(newCmdString(1).Trim)
                                                            Case "copy to address"
                                                                cmmp.UserValueCopyToBufferByteAddress = CLng(newCmdString(1).Trim)
                                                        End Select
                                                    Next
                                                End If
                                            Next
                                        Next
                                        If ModeSettings IsNot Nothing Then
                                            If ModeSettings.FileName <> "" Then
                                                ' The data source file info is only set when the
                                                ' mode's file exists on disk at load time.
                                                If File.Exists(ModeSettings.FileName) Then
                                                    ChipOptions.LastDataSourceFileInfo = New FileInfo(ModeSettings.FileName)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                'chip memory cs method parameter
                            Case "memory cs method parameter"
                                If ChipOptions IsNot Nothing Then
                                    Dim tgtHostDataSourceFileName = ""
                                    ' The layout is the same as "memory method parameter", but
                                    ' this applies to the code snippet methods of the memory.
                                    Dim cmdString = arg.Split(","c)
                                    Dim methodID = CInt(cmdString(1))
                                    Dim parameterNum = CInt(cmdString(2))
                                    Dim userValue As Integer
                                    If cmdString.Length >= 4 Then userValue = CInt(cmdString(3))
                                    If cmdString.Length >= 5 Then tgtHostDataSourceFileName = cmdString(4)
                                    If memoryIndex < ChipOptions.ChipMemories.Count Then
                                        Dim cms = ChipOptions.ChipMemories(memoryIndex)
                                        For Each cmm In cms.ChipCodeSnippetMethods
                                            For Each cmmp In cmm.UserOptionMethodParameters
                                                If cmmp.ParameterNumber = methodID Then
                                                    cmmp.UserValue = parameterNum
                                                    For i = 5 To cmdString.Length - 1
                                                        Dim newCmdString = Split(cmdString(i), ":", , CompareMethod.Text)
                                                        Select Case newCmdString(0).Trim.ToLower
                                                            Case "copy"
                                                                cmmp.UserValueCopyToBufferEnabled = CBool(newCmdString(1).Trim)
                                                            Case "copy to address"
                                                                cmmp.UserValueCopyToBufferByteAddress = CLng(newCmdString(1).Trim)
                                                        End Select
                                                    Next
                                                End If
                                            Next
                                        Next
                                        If ModeSettings IsNot Nothing Then
                                            If ModeSettings.FileName <> "" Then
                                                If File.Exists(ModeSettings.FileName) Then
                                                    ChipOptions.LastDataSourceFileInfo = New FileInfo(ModeSettings.FileName)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Case "buffer offset"
                                If ChipOptions IsNot Nothing Then
                                    ' we just store the first chip address which is mapped to the first buffer address
                                    ' the others will get calculated later
                                    For i = 0 To ChipOptions.ChipMemories.Count - 1
                                        Dim cm = ChipOptions.ChipMemories(i)
                                        If i = 0 Then
                                            cm.UserSettings.BufferFirstUsedWordAddress = CLng(BxValPlus(arg))
                                        Else
                                            cm.UserSettings.BufferFirstUsedWordAddress = ChipOptions.ChipMemories(i - 1).UserSettings.ChipMemoryLastUsedWordAddress + 1
                                        End If
                                        cm.UserSettings.UseSpecificBufferArea = True
                                    Next
                                End If

                            Case "use buffer data until"
                                ' to easy the calculation we use this temporarily as value for the memory end 
                                ' these values will be overwritten when reading chip offset
                                ' this variable [useBufferDataUntil] is very important because it gets a default setting from chip offset and if a proper used buffer area has been set, it corrects the value and the value is used for controlling the read function
                                ' this variable is used for limiting reading cycle at chips with big or unknown memory sizes
                                If ChipOptions IsNot Nothing Then
                                    Select Case arg.ToLower
                                        Case "end of buffer"
                                            ' -1 means no limit. A following "chip offset" line
                                            ' then leaves the last used address unchanged.
                                            useBufferDataUntil = -1
                                        Case Else
                                            useBufferDataUntil = CInt(BxValPlus(arg))
                                    End Select
                                End If

                            Case "chip offset"
                                If ChipOptions IsNot Nothing Then
                                    If ChipOptions.ChipMemories IsNot Nothing Then
                                        If ChipOptions.ChipMemories.Count > 0 Then
                                            ChipOptions.ChipMemories(0).UserSettings.SetChipMemoryFirstUsedWordAddress(CLng(arg), True)
                                            ChipOptions.ChipMemories(0).UserSettings.UseSpecificChipMemoryArea = True
                                            If useBufferDataUntil > -1 Then
                                                ' Here the last address is first address plus limit
                                                ' minus buffer start. For example, a chip offset of
                                                ' 0x100, a limit of 0x1FF and a buffer start of 0
                                                ' give 0x2FF. Any "buffer offset" and "use buffer
                                                ' data until" lines must come before "chip offset"
                                                ' for their values to be used here.
                                                ChipOptions.ChipMemories(0).UserSettings.ChipMemoryLastUsedWordAddress = ChipOptions.ChipMemories(0).UserSettings.ChipMemoryFirstUsedWordAddress + useBufferDataUntil - ChipOptions.ChipMemories(0).UserSettings.BufferFirstUsedWordAddress
                                            End If
                                        End If
                                    End If
                                End If
                            ' These keys are accepted and ignored so they do not reach Case Else
                            ' and abort the load. The same applies to the rise and fall time keys
                            ' below.
                            Case "read, program and verify chip until"
                            Case "split option"
                                If ChipOptions IsNot Nothing Then
                                    ' An unrecognised split option leaves the setting unchanged.
                                    Select Case arg.ToLower
                                        Case "all"
                                            ChipOptions.ChipWorkDataSettings.SplitOption = BxSplitOptions.All
                                        Case "even"
                                            ChipOptions.ChipWorkDataSettings.SplitOption = BxSplitOptions.Even
                                        Case "odd"
                                            ChipOptions.ChipWorkDataSettings.SplitOption = BxSplitOptions.Odd
                                        Case "firstfromfour"
                                            ChipOptions.ChipWorkDataSettings.SplitOption = BxSplitOptions.FirstFromFour
                                        Case "secondfromfour"
                                            ChipOptions.ChipWorkDataSettings.SplitOption = BxSplitOptions.SecondFromFour
                                        Case "thirdfromfour"
                                            ChipOptions.ChipWorkDataSettings.SplitOption = BxSplitOptions.ThirdFromFour
                                        Case "fourthfromfour"
                                            ChipOptions.ChipWorkDataSettings.SplitOption = BxSplitOptions.FourthFromFour
                                    End Select
                                End If
                            Case "invalid block management"
                                ' The enum member name is compared without regard to case. If no
                                ' name matches, the setting is unchanged.
                                For Each m As BxInvalidBlockManagement In [Enum].GetValues(GetType(BxInvalidBlockManagement))
                                    If arg.ToLower = m.ToString.ToLower Then ChipOptions.ChipWorkDataSettings.InvalidBlockManagment = m
                                Next

                            Case "spare area usage"
                                For Each s As BxSpareAreaUsage In [Enum].GetValues(GetType(BxSpareAreaUsage))
                                    If arg.ToLower = s.ToString.ToLower Then ChipOptions.ChipWorkDataSettings.NandSpareAreaUsage = s
                                Next
                            Case "user area start block"
                                ChipOptions.ChipWorkDataSettings.UserAreaStartBlock = CInt(BxValPlus(arg))
                            Case "user area number of blocks"
                                ChipOptions.ChipWorkDataSettings.UserAreaNumberOfBlocks = CInt(BxValPlus(arg))
                            Case "check for required valid block area"
                                ChipOptions.ChipWorkDataSettings.CheckForRequiredValidBlockArea = CBool(arg)
                            Case "required valid block area start block"
                                ChipOptions.ChipWorkDataSettings.RequiredValidBlockAreaStartBlock = CInt(BxValPlus(arg))
                            Case "required valid block area number of blocks"
                                ChipOptions.ChipWorkDataSettings.RequiredValidBlockAreaNumberOfBlocks = CInt(BxValPlus(arg))
                            Case "check for max invalid blocks in user area"
                                ChipOptions.ChipWorkDataSettings.CheckForMaxInvalidBlocksInUserArea = CBool(arg)
                            Case "allowed number of invalid blocks in user area"
                                ChipOptions.ChipWorkDataSettings.AllowedNumberOfInvalidBlocksInUserArea = CInt(BxValPlus(arg))
                            Case "check for max invalid blocks in device"
                                ChipOptions.ChipWorkDataSettings.CheckForMaxInvalidBlocksInDevice = CBool(arg)
                            Case "allowed number of invalid blocks in device"
                                ChipOptions.ChipWorkDataSettings.AllowedNumberOfInvalidBlocksInDevice = CInt(BxValPlus(arg))
                            Case "isp power target system by programmer"
                                ChipOptions.ChipWorkDataSettings.IspPowerTargetSystemByProgrammer = CBool(arg)
                            Case "isp power voltage mv"
                                ChipOptions.ChipWorkDataSettings.IspPowerVoltage_mV = CInt(BxValPlus(arg))
                            Case "isp power up rise time us"
                            Case "isp power up wait time ms"
                                ChipOptions.ChipWorkDataSettings.IspPowerUpWaitTime_ms = CInt(BxValPlus(arg))
                            Case "isp before power down wait time ms"
                                ChipOptions.ChipWorkDataSettings.IspBeforePowerDownWaitTime_ms = CInt(BxValPlus(arg))
                            Case "isp power down fall time us"
                            Case "isp power down wait time ms"
                                ChipOptions.ChipWorkDataSettings.IspPowerDownWaitTime_ms = CInt(BxValPlus(arg))
                            Case "isp check power before access"
                                ChipOptions.ChipWorkDataSettings.IspCheckPowerBeforeAccess = CBool(arg)
                            Case "isp check power voltage mv"
                                ChipOptions.ChipWorkDataSettings.IspCheckPowerVoltage_mV = CInt(BxValPlus(arg))
                            Case "isp power target system by programmer remains after access"
                                ChipOptions.ChipWorkDataSettings.IspPowerTargetSystemByProgrammerRemainsAfterAccess = CBool(arg)
                            Case "isp additionally wait after reset on"
                                ChipOptions.ChipWorkDataSettings.IspAdditionallyWaitAfterResetOn = CBool(arg)
                            Case "isp additionally wait after reset on ms"
                                ChipOptions.ChipWorkDataSettings.IspAdditionallyWaitAfterResetOn_ms = CInt(BxValPlus(arg))
                            Case "real time clock option"
                                If ChipOptions IsNot Nothing Then
                                    For Each cm In ChipOptions.ChipMemories
                                        ' Real time clock memories are found by name, and every
                                        ' memory whose name matches gets the setting.
                                        If cm.Name.ToUpper.Contains("REAL TIME CLOCK") Then
                                            ' special handling for date time option
                                            Select Case arg.ToLower
                                                Case "nochanges"
                                                    cm.UserSettings.RealTimeClockDateTimeOption = BxTimeKeeperDateTimeOption.NoChanges
                                                Case "setsystemdatetime"
                                                    cm.UserSettings.RealTimeClockDateTimeOption = BxTimeKeeperDateTimeOption.SetSystemDateTime
                                                Case "setspecificdatetime"
                                                    cm.UserSettings.RealTimeClockDateTimeOption = BxTimeKeeperDateTimeOption.SetSpecificDateTime
                                                Case "usesourceorhexeditordata"
                                                    cm.UserSettings.RealTimeClockDateTimeOption = BxTimeKeeperDateTimeOption.UseSourceOrHexeditorData
                                            End Select
                                        End If
                                    Next
                                End If

                            Case "real time clock date time"
                                If ChipOptions IsNot Nothing Then
                                    For Each cm In ChipOptions.ChipMemories
                                        If cm.Name.ToUpper.Contains("REAL TIME CLOCK") Then
                                            ' CDate uses the current culture, so a date written
                                            ' under another culture may be read differently or
                                            ' fail.
                                            cm.UserSettings.RealTimeClockDateTime = CDate(arg)
                                        End If
                                    Next
                                End If
                            Case "real time clock calibration"
                                If ChipOptions IsNot Nothing Then
                                    For Each cm In ChipOptions.ChipMemories
                                        If cm.Name.ToUpper.Contains("REAL TIME CLOCK") Then
                                            cm.UserSettings.RealTimeClockCalibration = CInt(arg)
                                        End If
                                    Next
                                End If

                            Case "method parameter"
                                If ChipOptions IsNot Nothing Then
                                    For Each cm In ChipOptions.ChipMemories
                                        Dim tgtHostDataSourceFileName = ""
                                        ' The value is split the same way as "memory method
                                        ' parameter". A parameter only takes the value when both
                                        ' its number and its name match, and this is tried on
                                        ' every memory.
                                        Dim cmdString = arg.Split(","c)
                                        Dim userValue As Integer
                                        If cmdString.Length >= 4 Then userValue = CInt(cmdString(3))
                                        If cmdString.Length >= 5 Then tgtHostDataSourceFileName = cmdString(4)

                                        Dim bxcmmp = New BxChipMethodParameterUserSpecific(CInt(cmdString(1)), tgtHostDataSourceFileName, "", 0, userValue)
                                        bxcmmp.UserValue = CInt(cmdString(2))
                                        For Each cmm In cm.ChipMemoryMethods
                                            For Each cmmp In cmm.UserOptionMethodParameters
                                                If bxcmmp.ParameterNumber = cmmp.ParameterNumber AndAlso
                                                   bxcmmp.ParameterName = cmmp.ParameterName Then
                                                    cmmp.UserValue = bxcmmp.UserValue
                                                End If
                                            Next
                                        Next

                                    Next
                                End If
                            Case "serial number mode"
                                ' The object is created here only when no mode has supplied one.
                                If SerialNumberOptions Is Nothing Then SerialNumberOptions = New SerialNumberSettings
                                Select Case arg.ToLower
                                    Case "off"
                                        SerialNumberOptions.SerialNumberMode = SerialNumberSettings.SerialNumberModeEnum.Off
                                    Case "file"
                                        SerialNumberOptions.SerialNumberMode = SerialNumberSettings.SerialNumberModeEnum.File
                                    Case "generator"
                                        SerialNumberOptions.SerialNumberMode = SerialNumberSettings.SerialNumberModeEnum.Generator
                                End Select
                            Case "serial number file"
                                If SerialNumberOptions Is Nothing Then SerialNumberOptions = New SerialNumberSettings
                                SerialNumberOptions.FileName = arg

                            Case "actual position"
                                If SerialNumberOptions Is Nothing Then SerialNumberOptions = New SerialNumberSettings
                                SerialNumberOptions.ActualPosition = CInt(arg)

                            Case "chip address for the first serial byte"
                                If SerialNumberOptions Is Nothing Then SerialNumberOptions = New SerialNumberSettings
                                SerialNumberOptions.ChipAddressStartSerialNumberFromGenerator = CInt(arg)
                            Case "number of serial number bytes"
                                If SerialNumberOptions Is Nothing Then SerialNumberOptions = New SerialNumberSettings
                                SerialNumberOptions.NumberOfBytesGenerator = CInt(arg)
                            Case "next serial number"
                                If SerialNumberOptions Is Nothing Then SerialNumberOptions = New SerialNumberSettings
                                SerialNumberOptions.NextSerialNumberDec = CLng(arg)
                            ' Both key spellings set the same value.
                            Case "increment each step by",
                                 "serial number increment by"
                                If SerialNumberOptions Is Nothing Then SerialNumberOptions = New SerialNumberSettings
                                SerialNumberOptions.IncrementBy = CLng(arg)
                            Case "endian"
                                If SerialNumberOptions Is Nothing Then SerialNumberOptions = New SerialNumberSettings
                                Select Case arg.ToLower
                                    Case "bigendian"
                                        SerialNumberOptions.Endian = SerialNumberSettings.EndianEnum.BigEndian
                                    Case "littleendian"
                                        SerialNumberOptions.Endian = SerialNumberSettings.EndianEnum.LittleEndian
                                End Select
                            Case "number base"
                                If SerialNumberOptions Is Nothing Then SerialNumberOptions = New SerialNumberSettings
                                Select Case arg.ToLower
                                    Case "dec"
                                        SerialNumberOptions.NumberBase = SerialNumberSettings.NumberBaseEnum.Dec
                                    Case "hex"
                                        SerialNumberOptions.NumberBase = SerialNumberSettings.NumberBaseEnum.Hex
                                End Select
                            Case "number format"
                                If SerialNumberOptions Is Nothing Then SerialNumberOptions = New SerialNumberSettings
                                Select Case arg.ToLower
                                    Case "asciitext"
                                        SerialNumberOptions.NumberFormat = SerialNumberSettings.NumberFormatEnum.ASCIItext
                                    Case "binary"
                                        SerialNumberOptions.NumberFormat = SerialNumberSettings.NumberFormatEnum.Binary
                                End Select
                                ' global mode settings
                            Case "copies"
                                ModeSettings.Copies = CInt(arg)
                            Case "show jobs"
                                ModeSettings.JobPanelAllTimeVisible = CBool(arg)
                            Case "process job"
                                Select Case arg.ToLower
                                    ' Any value other than "true" turns the job off.
                                    Case "true"
                                        ModeSettings.ProcessJobActivated(itemIndex) = True
                                    Case Else
                                        ModeSettings.ProcessJobActivated(itemIndex) = False
                                End Select
                                ' hardware settings
                            Case "specific programmer setting"
                                ' This only has an effect when a "use programmer specified file"
                                ' line set the flag to true earlier in the file. Following lines
                                ' then go into Settings(programmerIndex). For example, index 2
                                ' fills slot 2.
                                If BxUsbDeviceManager.Singleton.ProductionControlSpecifyFileEnabled Then
                                    programmerIndex = CInt(arg)
                                    Settings(programmerIndex) = New ProcessControlSettings
                                    ModeSettings = Settings(programmerIndex)
                                    ' SerialNumberOptions keeps pointing at the previous mode's
                                    ' settings.
                                    ChipOptions = ModeSettings.ChipOptionSettings
                                End If
                            Case "programmer used in production"
                                If BxProductionControlList.Singleton.ProductionControlList IsNot Nothing Then
                                    If BxProductionControlList.Singleton.ProductionControlList.Count > programmerIndex Then
                                        ' The production list is addressed in reverse order. For
                                        ' example, with 4 entries, programmerIndex 0 maps to entry
                                        ' 3. programmerIndex is 0 until a "specific programmer
                                        ' setting" line is read.
                                        Dim i = BxProductionControlList.Singleton.ProductionControlList.Count - 1 - programmerIndex
                                        BxProductionControlList.Singleton.ProductionControlList(i).UsedInProduction = CBool(arg)
                                    End If
                                End If
                            Case "use programmer specified chip"
                                ' The device manager, the production control and the production
                                ' list are set together so they agree.
                                BxUsbDeviceManager.Singleton.ProductionControlSpecifyChipEnabled = CBool(arg)
                                _ucProductionMode.ChooseDestinationChipControl.ProgrammerSpecificLock(CBool(arg))
                                _productionControlList.UseSeparateChips = CBool(arg)
                            Case "use programmer specified file"
                                BxUsbDeviceManager.Singleton.ProductionControlSpecifyFileEnabled = CBool(arg)
                                _ucProductionMode.ChooseLoadFileControl.ProgrammerSpecificLock(CBool(arg))
                                _productionControlList.UseSeparateFiles = CBool(arg)
                            Case "use programmer specified chip options"
                                BxUsbDeviceManager.Singleton.ProductionControlSpecifyOptionsEnabled = CBool(arg)
                                _ucProductionMode.ChooseSettingsControl.ProgrammerSpecificLock(CBool(arg))
                                _productionControlList.UseSeparateOptions = CBool(arg)

                                ' begin hex editor start
                            Case "hex-editor file"
                                ' Each line appends one file. The list starts empty because
                                ' HexEditorSettings was recreated above.
                                HexEditorSettings.FileName.Add(arg)
                            Case "hex-editor chip variant id"
                                HexEditorSettings.DestinationChipVariantID = CInt(BxValPlus(arg))
                                HexEditorSettings.ChipOptionSettings.ChipWorkDataSettings.ChipVariantID = CInt(BxValPlus(arg))
                                ' Following chip and serial number lines go to the hex editor
                                ' until the next "mode" line.
                                ChipOptions = HexEditorSettings.ChipOptionSettings
                                SerialNumberOptions = HexEditorSettings.SerialNumberSet
                            Case "hex-editor chip name"
                                HexEditorSettings.DestinationChipName = arg
                                ' main settings
                            Case "fill unused bytes with"
                                ' CByte throws above 255, which aborts the load.
                                GlobalProgrammerSettings.FillUnusedBytesWith = CByte(BxValPlus(arg))
                            Case "verify check number"
                                GlobalProgrammerSettings.VerifyNum = CLng(BxValPlus(arg))
                            Case "mirror buffer"
                                GlobalProgrammerSettings.MirrorBufferDataOnHigherChipAddressLines = CBool(arg)
                            Case "byte order"
                                Select Case arg.ToLower
                                    Case "bigendian"
                                        GlobalProgrammerSettings.ByteOrderAt16BitChips = BxTypes.BxByteOrder.BigEndian
                                    Case "littleendian"
                                        GlobalProgrammerSettings.ByteOrderAt16BitChips = BxTypes.BxByteOrder.LittleEndian
                                End Select
                            Case "verify voltage minimal"
                                GlobalProgrammerSettings.RunVerifyMin = CBool(arg)
                            Case "verify voltage nominal"
                                GlobalProgrammerSettings.RunVerifyNominal = CBool(arg)
                            Case "verify voltage maximal"
                                GlobalProgrammerSettings.RunVerifyMax = CBool(arg)
                            Case "test pin contacts"
                                GlobalProgrammerSettings.TestPinContacts = CBool(arg)
                            Case "overcurrent monitoring"
                                GlobalProgrammerSettings.OverCurrentMonitoring = CBool(arg)
                                ' project settings
                            Case "auto lock"
                                SettingsProject.AutoLock = CBool(arg)
                            Case "lock is activated"
                                SettingsProject.LockIsActivated = CBool(arg)
                            Case "lock mode selection"
                                SettingsProject.LockModeSelection = CBool(arg)
                            Case "lock password used"
                                SettingsProject.LockByPasswordActiv = CBool(arg)
                            Case "lock password hash"
                                ' The hash is stored as text exactly as read.
                                SettingsProject.LockPasswordHash = arg
                            Case Else
                                Throw New Exception(Localizer.StringProvider.Strings.Files.ErrorLoadingProject)
                        End Select

                    End If
                End While

                ' beim Lesen aller Datenzeilen
                txt = ""
                If _ucSoftwareOptions IsNot Nothing Then _ucSoftwareOptions.ShowSettings()

                ' Operator mode is switched on when the lock is active, when auto lock is set, or
                ' when the startup option asks for it.
                If Not (SettingsProject.LockIsActivated = False AndAlso
                        SettingsProject.AutoLock = False) OrElse
                   Bridalio.Software.Settings.ProgExpress.OperatorMode.ActivateOpModeOnStartup Then
                    SetOperatorMode(True, False)
                    ' The options page is replaced by the start screen so operators do not open
                    ' it.
                    If mode = ProgExpressModeEnum.SoftwareOptions Then
                        ' we have to change the mode before the operator mode could be set but the operator should not get the options
                        mode = ProgExpressModeEnum.StartScreen
                    End If
                Else
                    SetOperatorMode(False, False)
                End If
                ' The mode is changed before the mode settings below are handed to the controls.
                ChangeMode(mode, True)

                ' Slots not filled by "specific programmer setting" lines are passed as Nothing.
                BxUsbDeviceManager.Singleton.SetProgrammerSpecificSettings(Settings)

                ' Each control receives the objects filled above. Controls that do not exist yet
                ' are skipped.
                If _ucProgramChip IsNot Nothing Then _ucProgramChip.SetModeSettings(ProgramModeSettings)
                If _ucCopyChip IsNot Nothing Then _ucCopyChip.SetModeSettings(CopyModeSettings)
                If _ucReadChip IsNot Nothing Then _ucReadChip.SetModeSettings(ReadModeSettings)
                If _ucProductionMode IsNot Nothing Then _ucProductionMode.SetModeSettings(ProductionModeSettings)
                If _ucHexEditor IsNot Nothing Then _ucHexEditor.SetModeSettings(HexEditorSettings)

                ' The production mode chip and file are also stored as the defaults for
                ' programmers without their own settings.
                BxUsbDeviceManager.Singleton.SetNotSpecificChipVariantIDForProductionMode(ProductionModeSettings.DestinationChipVariantID)
                BxUsbDeviceManager.Singleton.SetNotSpecificFileNameForProductionMode(ProductionModeSettings.FileName)

            Catch ex As Exception

                ' On failure the controls keep their previous settings. The fresh objects created
                ' above are not passed to them here.
                Cursor.Current = cr
                Dim msg = Localizer.StringProvider.Strings.Files.ErrorLoadingProject & System.Environment.NewLine
                msg &= ex.Message & System.Environment.NewLine
                ' The text of the line being read is added only when one is known.
                If txt <> "" Then msg &= Localizer.StringProvider.WithColon(Localizer.StringProvider.Strings.Common.Line) & txt
                BxMsgBox.ShowDialog(msg)

            End Try


        End Using
        ' The cursor and window title are updated whether or not loading succeeded.
        Cursor.Current = cr
        UpdateWindowTitle()
    End Sub

#End Region

End Class
