Public Class BxChipType
  Public Shared Function GetPackageType(ByVal packageType As Integer) As BxPackageType
    ' Unmatched codes fall through, returning Nothing, which converts to zero, hence Dip.
    Select Case packageType
      Case 1
        Return BxPackageType.Dip
      Case 2
        Return BxPackageType.Plcc
      Case 3
        Return BxPackageType.Qfp
      Case 4
        Return BxPackageType.Bga
    End Select
  End Function
End Class
