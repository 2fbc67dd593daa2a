''' <summary>
''' Dip is 0, the default package.
''' </summary>
Public Enum BxPackageType
    Dip
    Plcc
    Sop
    Qfp
    Bga
End Enum
