''' <summary>
''' An unset ChannelDrawMethod holds 0, so it reads as Peeks.
''' </summary>
Public Enum ChannelDrawMethod
  Peeks = 0
  Continuous = 1
  Bars = 2
End Enum
