''' <summary>
''' As a structure it copies on assignment; a default instance has Index 0.
''' </summary>
Public Structure TracerPositionInformation
  Public Index As Integer
  Public PrecentualOffset As Double
End Structure
