''' <summary>
''' Members take implicit values 0 to 4, so Dip is the zero default.
''' </summary>
Public Enum BxPackageType
  Dip
  Plcc
  Sop
  Qfp
  Bga
End Enum
