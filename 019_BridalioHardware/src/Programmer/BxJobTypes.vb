''' <summary>
''' The jobs the user starts on a chip (the steps of the program, copy, read and production modes and
''' the chip buttons of the hex editor). A programmer queue runs them one after the other.
''' </summary>
Public Enum BxProcessJob
    None = 0
    ''' <summary>Checks the signature of the chip to read from (read and copy source).</summary>
    VerifySourceChipSignature
    ''' <summary>Checks the signature of the chip to write to.</summary>
    VerifyDestinationChipSignature
    RemoveProtectionBits
    EraseChip
    ''' <summary>Reads the chip and checks that every word is erased (blank check).</summary>
    CheckChipIsEmpty
    ''' <summary>Reads the chip into ChipWorkData.ReadDataBinaryDocument.</summary>
    ReadChipDataIntoBuffer
    ''' <summary>Programs ChipWorkData.ProgramDataBinaryDocument into the chip.</summary>
    ProgramChipDataWithBuffer
    ''' <summary>Compares the chip with ChipWorkData.ProgramDataBinaryDocument.</summary>
    VerifyDestinationChipDataWithBuffer
    ''' <summary>Compares the chip just read with the data read (read mode's second pass).</summary>
    VerifySourceChipDataWithBuffer
    SetProtectionBits
    ''' <summary>Reads the protection bits and compares them with those set.</summary>
    VerifyChipOptions
    ''' <summary>Tests the contact of every chip pin before the source chip is read.</summary>
    PinConnectionTestSourceChip
    ''' <summary>Tests the contact of every chip pin before the destination chip is written.</summary>
    PinConnectionTestDestinationChip
    ''' <summary>Copy mode: asks for the destination chip once the source chip is read.</summary>
    ChangeSourceToDestinationChip
End Enum

''' <summary>
''' What the programmer does on the chip for one job. The names match the chip methods
''' (DBAccess.GetFunctionIsSupported maps each to a ChipMethodType).
''' </summary>
Public Enum BxProgrammerJob
    None = 0
    ReadSignatur
    ReadChip
    VerifyChip
    ProgramChip
    ''' <summary>Programs only the words that differ from a verify just run.</summary>
    ProgramAfterVerify
    EraseChip
    ProtectChip
    UnprotectChip
    ReadChipOptions
    VerifyChipOptions
    PinContactTest
End Enum

''' <summary>What a programmer is busy with; NOP when it is idle.</summary>
Public Enum JobID
    NOP = 0
    ReadSignature
    ReadChip
    VerifyChip
    ProgramChip
    EraseChip
    ProtectChip
    UnprotectChip
    ReadChipOptions
    PinContactTest
End Enum

''' <summary>The voltage a verify pass runs at.</summary>
Public Enum BxVerifyVoltages
    Nominal = 0
    Min
    Max
End Enum

''' <summary>How the chip pins are connected to the pin drivers.</summary>
Public Enum BxPinConnectMode
    Standard = 0
    ''' <summary>Every pin weakly driven, to test its contact.</summary>
    PinContactTest
End Enum

''' <summary>
''' Which bytes of the buffer go into a chip: all, every second (even or odd) or every fourth
''' (first to fourth), for chips that hold one part of a wider data bus.
''' </summary>
Public Enum BxSplitOptions
    All = 0
    Even
    Odd
    FirstFromFour
    SecondFromFour
    ThirdFromFour
    FourthFromFour
End Enum

''' <summary>How invalid blocks of a NAND flash are handled.</summary>
Public Enum BxInvalidBlockManagement
    SkipInvalidBlocks = 0
    IgnoreInvalidBlocks
    Disabled
End Enum

''' <summary>What the spare area of NAND pages holds in the buffer.</summary>
Public Enum BxSpareAreaUsage
    Data = 0
    Ignore
    [Error]
End Enum

''' <summary>
''' The appearance (and job set) of a ProcessControl and of the hex editor's chip jobs. The short
''' names are the same modes.
''' </summary>
Public Enum ProcessControlMode
    None = 0
    ProgramChip
    CopyChip
    ReadChip
    ProductionMode
    HexEditor
    Program = ProgramChip
    Copy = CopyChip
    Read = ReadChip
    Production = ProductionMode
End Enum
