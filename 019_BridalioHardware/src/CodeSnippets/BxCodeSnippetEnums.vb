''' <summary>Special handling a code snippet is compiled with.</summary>
Public Enum BxSpecialCompilerSettings
    None = 0
    UseReadInvalidBlockInformation
End Enum

''' <summary>The kinds of entries of the code snippet debug log.</summary>
Public Enum SnippetDebugLogCategory
    DebugMessage = 0
    DebugInfo
    StatusInfo
    InWorkWithInfo
    CustomMessage
    Failure
    FailureWithInfo
    FailureCallOverflow
    FailureFPGAFIFO
    FailureOvercurrent
End Enum

''' <summary>The errors of the code snippet compiler.</summary>
Public Enum BxCsCompilerErrors
    NoError = 0
    PreCompilerError
    SyntaxError
    MissingSemicolon
    MissingClosingBrackets
    UnknownIdentifier
    UnknownOperator
    UnknownParameter
    UnknownPinConnectState
    UnknownPinDriverState
    InvalidCaseValue
    BreakOutsideLoop
    FunctionParameterExpected
    VoidFunctionWithoutReturnValue
    WrongParameterValue
    ValueOverflow
    PinNumberOverflow
    StoreAndLoadNeedARegister
    ComparingMultipleUsedPinNamesNotAllowed
End Enum

''' <summary>The chip parameters a code snippet can name; the compiler puts in their values.</summary>
Public Enum BxCsParameter
    StartAddress = 0
    EndAddress
    EndAddressPlus1
    StartRow
    EndRow
    EndRowPlus1
    BlockStartAddress
    BlockEndAddress
    BlockLength
    WordsPerPage
    WordsPerBlock
    PagesPerBlock
    BitsPerWord
    InvalidBlockMarkupPosition
    WaitTimeAfterPowerUp
    SignatureAddress
    SignatureData
    SignatureCount
    FirmwareVersion
    AdapterSRBits
    AdapterSRClockPin
    AdapterSRDataPin
    AdapterSRStartAddressBit
End Enum

''' <summary>The kinds of operands of code snippet statements.</summary>
Public Enum BxCsOperandType
    Unknown = 0
    Number
    Variable
    [Function]
    Time
    Frequency
    ConstantWait
End Enum

''' <summary>The commands a code snippet compiles to (run by the BX48).</summary>
Public Enum BxCsCommands
    NONE = 0
    LOAD
    STORE
    MOVD
    MOVR
    ADD
    ADDR
    SUBB
    SUBBR
    ANL
    ANLR
    ORL
    ORLR
    XRL
    XRLR
    SL
    SR
    CMPJE
    CMPJER
    CMPJNE
    CMPJNER
    ICJANE
    JUMP
    JPHIGH
    JPLOW
    [CALL]
    RET
    SETPIN
    CLRPIN
    CTRL
    WAIT
End Enum

''' <summary>The special forms of a command (data and enable transfers, interrupts, pin connections).</summary>
Public Enum BxCsSpecialCommands
    NONE = 0
    BXDATA
    BXDATAV
    BXENA
    BXENAV
    CHIPR
    CHIPW
    PinCon
    PinConV
    INTERRUPT_CONST
    INTERRUPT_CONST_12_ACC_Bits
    INTERRUPT_CONST_24_ACC_Bits
    INTERRUPT_CONST_32_ACC_Bits
    SNIPEND
End Enum

''' <summary>The statement a jump belongs to.</summary>
Public Enum BxCsJumpType
    None = 0
    [If]
    [While]
    DoWhile
    [For]
End Enum

''' <summary>
''' The registers of the snippet machine with a fixed meaning: ACC (the accumulator of the pin, chip
''' and supply commands), AddressPins (the chip address ReadChip and DriveChip work at),
''' AddressICJANE (the end address ICJANE compares with) and CompilerWorkingRegister (the return
''' value of functions). Variables take the registers behind them.
''' </summary>
Public Enum BxCsRegister
    ACC = 0
    AddressPins
    AddressICJANE
    CompilerWorkingRegister
End Enum

''' <summary>The named constants of the snippet language; each name is put in as its value.</summary>
Public Enum BxCsConstants
    [FALSE] = 0
    [TRUE] = 1
End Enum
