''' <summary>
''' The chip-wide options of a job: the chip variant, how the buffer is split over chips, in-system
''' programming (ISP) power and timing, and the invalid-block handling of NAND flash.
''' </summary>
Public Class BxChipWorkDataSettings

    Public Sub New()
    End Sub

    ''' <summary>Settings for a chip variant whose words are bitsPerAddress wide.</summary>
    Public Sub New(bitsPerAddress As Integer, chipVariantID As Integer, chipVariantName As String)
        Me.BitsPerAddress = bitsPerAddress
        Me.ChipVariantID = chipVariantID
        Me.ChipVariantName = chipVariantName
    End Sub

    Public Property BitsPerAddress As Integer = 8
    Public Property ChipVariantName As String = ""

    Public Function Clone() As BxChipWorkDataSettings
        Return CType(MemberwiseClone(), BxChipWorkDataSettings)
    End Function

    Public Property ChipVariantID As Integer = -1
    Public Property SplitOption As BxSplitOptions = BxSplitOptions.All

    ''' <summary>The chip is programmed in its target system through the ISP connector, not in the socket.</summary>
    Public Property IspAccess As Boolean
    Public Property IspPowerTargetSystemByProgrammer As Boolean
    Public Property IspPowerVoltage_mV As Integer = 5000
    Public Property IspPowerUpWaitTime_ms As Integer = 100
    Public Property IspBeforePowerDownWaitTime_ms As Integer
    Public Property IspPowerDownWaitTime_ms As Integer = 100
    Public Property IspCheckPowerBeforeAccess As Boolean
    Public Property IspCheckPowerVoltage_mV As Integer = 4500
    Public Property IspPowerTargetSystemByProgrammerRemainsAfterAccess As Boolean
    Public Property IspAdditionallyWaitAfterResetOn As Boolean
    Public Property IspAdditionallyWaitAfterResetOn_ms As Integer

    Public Property ChipIsNandFlash As Boolean
    Public Property InvalidBlockManagment As BxInvalidBlockManagement = BxInvalidBlockManagement.SkipInvalidBlocks
    Public Property NandSpareAreaUsage As BxSpareAreaUsage = BxSpareAreaUsage.Data
    Public Property UserAreaStartBlock As Integer
    Public Property UserAreaNumberOfBlocks As Integer
    Public Property CheckForRequiredValidBlockArea As Boolean
    Public Property RequiredValidBlockAreaStartBlock As Integer
    Public Property RequiredValidBlockAreaNumberOfBlocks As Integer
    Public Property CheckForMaxInvalidBlocksInUserArea As Boolean
    Public Property AllowedNumberOfInvalidBlocksInUserArea As Integer
    Public Property CheckForMaxInvalidBlocksInDevice As Boolean
    Public Property AllowedNumberOfInvalidBlocksInDevice As Integer

End Class
