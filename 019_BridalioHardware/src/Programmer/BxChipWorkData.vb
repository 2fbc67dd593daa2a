Imports System.Collections.ObjectModel
Imports Bridalio.Database.BxDatabaseTypes
Imports Bridalio.Shared.CALTAVEX

''' <summary>
''' What a programmer works on: the chip (ChipData) and the chosen variant, the options set for it,
''' the document read data goes into and the document programmed and verified data comes from,
''' and the job that runs now.
''' </summary>
Public Class BxChipWorkData

    Private mChipData As BxChipData
    Private mSelectedChipVariantData As BxChipVariantData
    Private mChipOptionSettings As BxChipOptionSettings
    Private mChipWorkDataSettings As New BxChipWorkDataSettings

    ''' <summary>The chip of the selected variant; Nothing when no chip is selected.</summary>
    Public ReadOnly Property ChipData As BxChipData
        Get
            Return mChipData
        End Get
    End Property

    Public ReadOnly Property SelectedChipVariantData As BxChipVariantData
        Get
            Return mSelectedChipVariantData
        End Get
    End Property

    ''' <summary>Selects a chip (Nothing clears it); the options go back to the chip's defaults.</summary>
    Friend Sub SetChip(chip As BxChipData)
        mChipData = chip
        mSelectedChipVariantData = If(chip Is Nothing, Nothing, New BxChipVariantData(chip))
        ApplyChipOptionSettings(If(chip Is Nothing, Nothing, New BxChipOptionSettings(chip.ChipVariantID)))
    End Sub

    ''' <summary>
    ''' Takes the options set by the user for the selected chip; options of another chip variant
    ''' (or none) give the chip's defaults.
    ''' </summary>
    Public Sub ApplyChipOptionSettings(settings As BxChipOptionSettings)
        If mChipData Is Nothing Then
            mChipOptionSettings = Nothing
            mChipWorkDataSettings = New BxChipWorkDataSettings
            Return
        End If
        If settings Is Nothing OrElse settings.ChipVariantID <> mChipData.ChipVariantID OrElse settings.ChipMemories.Count = 0 Then
            settings = New BxChipOptionSettings(mChipData.ChipVariantID)
        End If
        mChipOptionSettings = settings
        mChipWorkDataSettings = settings.ChipWorkDataSettings
    End Sub

    ''' <summary>The options the jobs use (the memories with their used areas and method parameters).</summary>
    Public ReadOnly Property ChipOptionSettings As BxChipOptionSettings
        Get
            Return mChipOptionSettings
        End Get
    End Property

    Public ReadOnly Property ChipWorkDataSettings As BxChipWorkDataSettings
        Get
            Return mChipWorkDataSettings
        End Get
    End Property

    ''' <summary>The memories of the chip with the user's settings.</summary>
    Public ReadOnly Property ChipMemories As Collection(Of BxChipMemory)
        Get
            If mChipOptionSettings Is Nothing Then Return New Collection(Of BxChipMemory)
            Return mChipOptionSettings.ChipMemories
        End Get
    End Property

    ''' <summary>Where ReadChip puts the data read.</summary>
    Public Property ReadDataBinaryDocument As BxBinaryDocument

    ''' <summary>Where ProgramChip and VerifyChip take the data from.</summary>
    Public Property ProgramDataBinaryDocument As BxBinaryDocument

    ''' <summary>The serial numbers written into each programmed chip; Nothing for none.</summary>
    Public Property SerialNumberSettings As SerialNumberSettings

    ''' <summary>The job that runs now.</summary>
    Public Property JobType As BxProgrammerJob

    ''' <summary>The supply voltage level of the verify pass that runs now.</summary>
    Public Property VerifyRunning As BxVerifyVoltages = BxVerifyVoltages.Nominal

    ''' <summary>The memory (index into ChipMemories) the job works on.</summary>
    Public Property ActiveChipMemoryIndex As Integer

    Public Property ProgrammerHardwareVersion As String = ""
    Public Property ProgrammerFirmwareVersion As String = ""

    Public Function GetActivChipMemory() As BxChipMemory
        Dim memories = ChipMemories
        If ActiveChipMemoryIndex < 0 OrElse ActiveChipMemoryIndex >= memories.Count Then Return Nothing
        Return memories(ActiveChipMemoryIndex)
    End Function

    Public Function GetActivChipMemorySettings() As BxChipMemoryUserSettings
        Dim memory = GetActivChipMemory()
        Return If(memory Is Nothing, Nothing, memory.UserSettings)
    End Function

    ''' <summary>The code snippet method of the active memory for the running job, or Nothing.</summary>
    Public Function GetActiveJobCodeSnippetMethod() As BxCodeSnippetMethod
        Dim memory = GetActivChipMemory()
        If memory Is Nothing Then Return Nothing
        Dim methodType As ChipMethodType
        If Not TryGetMethodType(JobType, methodType) Then Return Nothing
        For Each m In memory.ChipCodeSnippetMethods
            If m.MethodType = methodType Then Return m
        Next
        Return Nothing
    End Function

    ''' <summary>The chip method type a programmer job runs (verifying reads, verifying options reads them).</summary>
    Public Shared Function TryGetMethodType(job As BxProgrammerJob, ByRef methodType As ChipMethodType) As Boolean
        Select Case job
            Case BxProgrammerJob.ReadSignatur : methodType = ChipMethodType.ReadSigID
            Case BxProgrammerJob.ReadChip, BxProgrammerJob.VerifyChip : methodType = ChipMethodType.ReadChip
            Case BxProgrammerJob.ProgramChip, BxProgrammerJob.ProgramAfterVerify : methodType = ChipMethodType.ProgramChip
            Case BxProgrammerJob.EraseChip : methodType = ChipMethodType.EraseChip
            Case BxProgrammerJob.ProtectChip : methodType = ChipMethodType.ProtectChip
            Case BxProgrammerJob.UnprotectChip : methodType = ChipMethodType.UnprotectChip
            Case BxProgrammerJob.ReadChipOptions, BxProgrammerJob.VerifyChipOptions : methodType = ChipMethodType.ReadChipOptions
            Case Else : Return False
        End Select
        Return True
    End Function

End Class

''' <summary>
''' The supply voltages of a job on a chip, in volts, from the chip's DCSettings: VCC, VCCIO, VPP and
''' VHH for the running job (a verify at its pass's level), V1 and V2 as the programmer's two
''' supplies (VCC and VCCIO) and Imax, the chip's highest current in mA.
''' </summary>
Public Class BxProgrammerVoltages

    Public Sub New(workData As BxChipWorkData, verifyLevel As BxVerifyVoltages, pinConnectMode As BxPinConnectMode, hardwareVersion As String, model As BxDeviceModel)
        Me.New(workData.ChipData, workData.JobType, verifyLevel, pinConnectMode)
    End Sub

    ''' <summary>The voltages of a job on a chip.</summary>
    Public Sub New(chip As BxChipData, job As BxProgrammerJob, verifyLevel As BxVerifyVoltages, pinConnectMode As BxPinConnectMode)
        If chip Is Nothing Then Return
        Dim suffix As String
        Select Case job
            Case BxProgrammerJob.ReadSignatur : suffix = "ID"
            Case BxProgrammerJob.ProgramChip, BxProgrammerJob.ProgramAfterVerify : suffix = "Program"
            Case BxProgrammerJob.EraseChip : suffix = "Erase"
            Case BxProgrammerJob.ProtectChip : suffix = "Protect"
            Case BxProgrammerJob.UnprotectChip : suffix = "Unprotect"
            Case Else : suffix = "Read"
        End Select
        VCC = chip.GetVoltage("VCC_" & suffix)
        If job = BxProgrammerJob.VerifyChip Then
            Select Case verifyLevel
                Case BxVerifyVoltages.Min : VCC = chip.GetVoltage("VCC_Verifymin")
                Case BxVerifyVoltages.Max : VCC = chip.GetVoltage("VCC_Verifymax")
            End Select
        End If
        VCCIO = chip.GetVoltage("VCCIO")
        VPP = chip.GetVoltage("VPP_" & suffix)
        VHH = chip.GetVoltage("VHH_" & suffix)
        If pinConnectMode = BxPinConnectMode.PinContactTest Then
            ' The contact test drives the pins weakly without programming voltages.
            VPP = 0
            VHH = 0
        End If
        V1 = VCC
        V2 = VCCIO
        Imax = chip.CurrentMax
    End Sub

    Public ReadOnly Property VCC As Double
    Public ReadOnly Property VCCIO As Double
    Public ReadOnly Property VPP As Double
    Public ReadOnly Property VHH As Double
    Public ReadOnly Property V1 As Double
    Public ReadOnly Property V2 As Double
    Public ReadOnly Property Imax As Double

End Class

''' <summary>The outcome of one programmer job: success, or the error with the chip word address it happened at.</summary>
Public Class BxJobResult

    Public Sub New(job As BxProgrammerJob, success As Boolean, message As String)
        Me.Job = job
        Me.Success = success
        Me.Message = message
    End Sub

    Public ReadOnly Property Job As BxProgrammerJob
    Public ReadOnly Property Success As Boolean
    Public ReadOnly Property Message As String
    ''' <summary>The chip word address of the first difference or failure; -1 when there is none.</summary>
    Public Property ErrorAddress As Long = -1
    Public Property ExpectedValue As Long
    Public Property ReadValue As Long

    Public Overrides Function ToString() As String
        Return Message
    End Function

End Class
