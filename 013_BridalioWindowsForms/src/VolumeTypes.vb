''' <summary>
''' Defines the type of <see cref="BxVolume">BxVolume</see>
''' </summary>
Public Enum VolumeTypes
    ''' <summary>
    ''' The root path is invalid; for example, there is no volume mounted at the specified path.
    ''' </summary>
    Invalid = 1
    ''' <summary>
    ''' CD-ROM drive
    ''' </summary>
    CDROM = 5
    ''' <summary>
    ''' Fixed drive
    ''' </summary>
    Fixed = 3
    ''' <summary>
    ''' Ramdisk
    ''' </summary>
    RAMDisk = 6
    ''' <summary>
    ''' Remote (network) drive
    ''' </summary>
    Remote = 4
    ''' <summary>
    ''' Removable drive
    ''' </summary>
    Removable = 2
    ''' <summary>
    ''' The drive cannot be determined
    ''' </summary>
    Unknown = 0

End Enum
