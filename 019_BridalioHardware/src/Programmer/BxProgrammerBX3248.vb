''' <summary>
''' The programmers BX32, BX32P, BX40 and BX48: the chip jobs of BXProgrammer, and the pin connection
''' of the BX32/BX40 pin drivers (VPP and VCC masks) the hardware test bench sets.
''' </summary>
Public Class BxProgrammerBX3248
    Inherits BXProgrammer

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Command &amp;H74 with the BX32/BX40 masks: routes VPP and VCC to the pins the masks name for a
    ''' chip of the given type (for example "Eprom") with dataBits data lines, at the chip address.
    ''' </summary>
    Public Sub BX3240PinConnect(address As Long, pinConnect As BxPinConnectionBx3240, dataBits As Integer, chipType As String)
        Dim frame As New List(Of Byte) From {&H74, 0, 0,
            pinConnect.VPPMaskOn, pinConnect.VCCMaskOn, pinConnect.VCCMaskOn2, pinConnect.GNDMaskOn,
            CByte(dataBits And &HFF),
            CByte((address >> 24) And &HFF), CByte((address >> 16) And &HFF), CByte((address >> 8) And &HFF), CByte(address And &HFF)}
        frame.AddRange(System.Text.Encoding.ASCII.GetBytes(If(chipType, "")))
        DeviceCommand(frame.ToArray())
    End Sub

End Class

''' <summary>The pin driver masks of the BX32/BX40: which pins get VPP, VCC (two groups) and GND.</summary>
Public Class BxPinConnectionBx3240
    Public Property VPPMaskOn As Byte
    Public Property VCCMaskOn As Byte
    Public Property VCCMaskOn2 As Byte
    Public Property GNDMaskOn As Byte
End Class

''' <summary>
''' The production mode settings of one programmer: whether it takes part, and its own chip, file
''' and chip options when the production control uses programmer specific ones.
''' </summary>
Public Class BxProductionControl
    Public Property UsedInProduction As Boolean = True
    Public Property ProgrammerSpecificChipVariantID As Integer = -1
    Public Property ProgrammerSpecificChipName As String = ""
    Public Property ProgrammerSpecificFileName As String = ""
    Public Property ProgrammerSpecificChipOptions As BxChipOptionSettings

    ''' <summary>The programmer's own chip in production mode.</summary>
    Public Sub SetChipVariant(chipVariantID As Integer, chipVariantName As String)
        ProgrammerSpecificChipVariantID = chipVariantID
        ProgrammerSpecificChipName = chipVariantName
    End Sub
End Class

''' <summary>The socket of a programmer changed: another programmer or chip is selected.</summary>
Public Class SocketChangedEventArgs
    Inherits EventArgs

    Public Sub New(programmer As BXProgrammer, chipVariantID As Integer)
        Me.Programmer = programmer
        Me.ChipVariantID = chipVariantID
    End Sub

    ''' <summary>The programmer now used; Nothing when none is.</summary>
    Public ReadOnly Property Programmer As BXProgrammer
    Public ReadOnly Property ChipVariantID As Integer
End Class

''' <summary>
''' Told by a programmer's job queue about its run: each process job as it starts, and the end of
''' the run.
''' </summary>
Public Interface IJobQueueEventObserver
    Sub ProcessJobStarted(jobQueue As ProgrammerJobQueue, processJob As BxProcessJob)
    Sub JobQueueFinished(jobQueue As ProgrammerJobQueue, success As Boolean)
End Interface
