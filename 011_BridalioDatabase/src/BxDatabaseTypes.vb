''' <summary>
''' Value types stored in the databases.
''' </summary>
Public Class BxDatabaseTypes

    ''' <summary>
    ''' Values of ChipMethod.MethodType. Each names the Chip column that holds the chip's method
    ''' of that kind (ReadSigID, ReadChipID, ...).
    ''' </summary>
    Public Enum ChipMethodType As Short
        ReadSigID = 0
        ReadChip = 1
        ProgramChip = 2
        EraseChip = 3
        ProtectChip = 4
        UnprotectChip = 5
        ReadChipOptions = 6
    End Enum

End Class
