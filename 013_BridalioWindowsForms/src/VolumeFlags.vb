''' <summary>
''' Defines the properties and capabilities of a <see cref="VolumeType">VolumeType</see>  
''' <seealso href="https://msdn.microsoft.com/en-us/library/windows/desktop/aa364993(v=vs.85).aspx">MSDN-DError-Mode functions</seealso>
''' </summary>
<Flags()>
Public Enum VolumeFlags As Long

    ''' <summary>
    ''' No <see cref="VolumeFlags">VolumeFlags</see> set
    ''' </summary>
    Unknown = 0


    ''' <summary>
    ''' File names are case-sensitive. The FAT file system or the Universal Disk Format (UDF) file 
    ''' system can recognize and support case sensitivity on the volume in the future. The NTFS file 
    ''' system in Windows Server 2008 recognizes and supports case sensitivity on the volume.
    ''' </summary>
    CaseSensitive = &H1

    ''' <summary>
    ''' The specified volume supports preserved case of file names when it places a name on disk.
    ''' </summary>
    PreservesCase = &H2

    ''' <summary>
    ''' The specified volume supports Unicode in file names as they appear on disk.
    ''' </summary>
    SupportsUnicodeOnVolume = &H4

    ''' <summary>
    ''' The specified volume preserves and enforces access control lists (ACL). For example, the NTFS file 
    ''' system preserves and enforces ACLs, and the FAT file system does not.
    ''' </summary>
    PersistentACLS = &H8

    ''' <summary>
    ''' The specified volume supports file-based compression.
    ''' </summary>
    SupportsFileCompression = &H10

    ''' <summary>
    ''' The specified volume supports disk quotas.
    ''' </summary>
    SupportsQuotas = &H20

    ''' <summary>
    ''' The specified volume supports sparse files.
    ''' </summary>
    SupportsSparseFiles = &H40

    ''' <summary>
    ''' The specified volume supports re-parse points.
    ''' </summary>
    SupportsReparsePoints = &H80


    ''' <summary>
    ''' The specified volume is a compressed volume, for example, a DoubleSpace volume.
    ''' </summary>
    Compressed = &H8000

    ''' <summary>
    ''' The specified volume supports object identifiers.
    ''' </summary>
    SupportsObjectIDs = &H10000

    ''' <summary>
    ''' The specified volume supports the Encrypted File System (EFS).
    ''' </summary>
    SupportsEncryption = &H20000

    ''' <summary>
    ''' The specified volume supports named streams.
    ''' </summary>
    SupportsNamedStreams = &H40000

    ''' <summary>
    ''' The specified volume is read-only.
    ''' </summary>
    [ReadOnly] = &H80000
End Enum
