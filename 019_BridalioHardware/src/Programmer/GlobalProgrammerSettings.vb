Imports Bridalio.Shared.BxTypes

''' <summary>
''' The settings every programmer job reads: the byte for unused buffer bytes, the verify passes,
''' the byte order of 16-bit chips, pin contact test and over-current monitoring, sounds, the work
''' folder and which warnings are still shown. GetFromSettingsProvider and SendToSettingsProvider
''' load and store them in the user settings of this library (My.Settings).
''' </summary>
Public NotInheritable Class GlobalProgrammerSettings

    Private Sub New()
    End Sub

    ''' <summary>The value of buffer bytes beyond the loaded data (an erased flash reads FF).</summary>
    Public Shared Property FillUnusedBytesWith As Byte = &HFF
    ''' <summary>How many times each verify pass reads the chip.</summary>
    Public Shared Property VerifyNum As Long = 1
    ''' <summary>Buffer data smaller than the chip is repeated on the higher chip addresses.</summary>
    Public Shared Property MirrorBufferDataOnHigherChipAddressLines As Boolean
    Public Shared Property ByteOrderAt16BitChips As BxByteOrder = BxByteOrder.LittleEndian
    ''' <summary>The verify passes, at minimal, nominal and maximal supply voltage.</summary>
    Public Shared Property RunVerifyMin As Boolean
    Public Shared Property RunVerifyNominal As Boolean = True
    Public Shared Property RunVerifyMax As Boolean
    Public Shared Property TestPinContacts As Boolean = True
    Public Shared Property OverCurrentMonitoring As Boolean = True
    Public Shared Property CalculateChipChecksums As Boolean
    Public Shared Property PlaySoundProcessFinished As Boolean
    Public Shared Property SoundProcessFinishedPath As String = "Sounds\Plop.wav"
    Public Shared Property PlaySoundProcessFailed As Boolean
    Public Shared Property SoundProcessFailedPath As String = "Sounds\Error1.wav"
    Public Shared Property WorkDirectoryUsed As Boolean
    Public Shared Property WorkDirectoryPath As String = ""
    Public Shared Property MsgWarningChipPositionSpecial As Boolean = True
    Public Shared Property MsgWarningFileSize As Boolean = True
    ''' <summary>Shows a message box with the first block sent to the chip (debugging).</summary>
    Public Shared Property DebugMsgBoxAfterFirstTransfer As Boolean

    Private Shared mAllowTestAndDebugFeatures As Boolean

    ''' <summary>Whether the internal test and debug features are shown.</summary>
    Public Shared Function AllowTestAndDebugFeatures() As Boolean
        Return mAllowTestAndDebugFeatures
    End Function

    ''' <summary>
    ''' Turns the internal test and debug features on when the program was started with the
    ''' switch -bxintern.
    ''' </summary>
    Public Shared Sub CheckBxInternTestAndDebug()
        For Each arg As String In Environment.GetCommandLineArgs()
            If String.Equals(arg, "-bxintern", StringComparison.OrdinalIgnoreCase) Then mAllowTestAndDebugFeatures = True
        Next
    End Sub

    Public Shared Sub GetFromSettingsProvider()
        With My.Settings
            FillUnusedBytesWith = .FillUnusedBytesWith
            VerifyNum = .VerifyNum
            MirrorBufferDataOnHigherChipAddressLines = .MirrorBufferDataOnHigherChipAddressLines
            ByteOrderAt16BitChips = CType(.ByteOrderAt16BitChips, BxByteOrder)
            RunVerifyMin = .RunVerifyMin
            RunVerifyNominal = .RunVerifyNominal
            RunVerifyMax = .RunVerifyMax
            TestPinContacts = .TestPinContacts
            OverCurrentMonitoring = .OverCurrentMonitoring
            CalculateChipChecksums = .CalculateChipChecksums
            PlaySoundProcessFinished = .PlaySoundProcessFinished
            SoundProcessFinishedPath = .SoundProcessFinishedPath
            PlaySoundProcessFailed = .PlaySoundProcessFailed
            SoundProcessFailedPath = .SoundProcessFailedPath
            WorkDirectoryUsed = .WorkDirectoryUsed
            WorkDirectoryPath = .WorkDirectoryPath
            MsgWarningChipPositionSpecial = .MsgWarningChipPositionSpecial
            MsgWarningFileSize = .MsgWarningFileSize
        End With
    End Sub

    Public Shared Sub SendToSettingsProvider()
        With My.Settings
            .FillUnusedBytesWith = FillUnusedBytesWith
            .VerifyNum = VerifyNum
            .MirrorBufferDataOnHigherChipAddressLines = MirrorBufferDataOnHigherChipAddressLines
            .ByteOrderAt16BitChips = CInt(ByteOrderAt16BitChips)
            .RunVerifyMin = RunVerifyMin
            .RunVerifyNominal = RunVerifyNominal
            .RunVerifyMax = RunVerifyMax
            .TestPinContacts = TestPinContacts
            .OverCurrentMonitoring = OverCurrentMonitoring
            .CalculateChipChecksums = CalculateChipChecksums
            .PlaySoundProcessFinished = PlaySoundProcessFinished
            .SoundProcessFinishedPath = SoundProcessFinishedPath
            .PlaySoundProcessFailed = PlaySoundProcessFailed
            .SoundProcessFailedPath = SoundProcessFailedPath
            .WorkDirectoryUsed = WorkDirectoryUsed
            .WorkDirectoryPath = WorkDirectoryPath
            .MsgWarningChipPositionSpecial = MsgWarningChipPositionSpecial
            .MsgWarningFileSize = MsgWarningFileSize
            .Save()
        End With
    End Sub

End Class
