''' <summary>
''' Powers of two let states combine with Or; no member names zero.
''' </summary>
<Flags()> Public Enum ChannelState
  Hot = 1
  Normal = 2
  Selected = 4
End Enum
