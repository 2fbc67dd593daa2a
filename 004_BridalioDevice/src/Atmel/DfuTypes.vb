Namespace Atmel
''' <summary>
''' Members count up from zero in declaration order, so inserting or reordering one changes every
''' later value.
''' </summary>
Public Enum DfuRequest As Byte
    DfuDetach = 0
    DfuDnload
    DfuUpload
    DfuGetstatus
    DfuClrstatus
    DfuGetstate
    DfuAbort
End Enum

''' <summary>
''' Unlike the other enums, these values are explicit and not consecutive.
''' </summary>
Public Enum DfuErasePart As Byte
    Block0 = &H0
    Block1 = &H20
    Block2 = &H40
    Block3 = &H80
    All = &HFF
End Enum

''' <summary>
''' Values are implicit from zero, so adding a state shifts all that follow.
''' </summary>
Public Enum DfuState

    ' Application States (Run-Time)
    AppIdle = 0
    AppDetach
    ' Run-Time / DFU Idle
    DfuIdle
    ' DFU States
    DfuDnloadSync
    DfuBusy
    DfuDnloadIdle
    DfuManifestSync
    DfuManifest
    DfuManifestWaitReset

    ' Required Upload States (not used)
    DfuUploadFile

    'Error States
    DfuError
End Enum


''' <summary>
''' OK is zero; each error takes the next value by position.
''' </summary>
Public Enum DfuStatus
    OK = 0
    ErrTarget
    ErrFile
    ErrWrite
    ErrErase
    ErrCheckErased
    ErrProg
    ErrVerify
    ErrAddress
    ErrNotdone
    ErrFirmware
    ErrVendor
    ErrUsbr
    ErrPor
    ErrUnknown
    ErrStalldpk
End Enum

''' <summary>
''' Each member's value is its position, starting at zero.
''' </summary>
Public Enum DfuConfigByte As Byte
    BootloaderVersion
    DeviceBootID1
    DeviceBootID2
    BSB
    SBV
    SSB
    P1_CF
    P3_CF
    P4_CF
    EB
    ManufacturerCode
    FamilyCode
    ProductName
    ProductRevision
    HSB
End Enum

End Namespace
