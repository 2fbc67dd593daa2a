Namespace DeltaEvents
''' <summary>
''' Matches any Sub that takes one DeltaInfo and returns nothing.
''' </summary>
Friend Delegate Sub DeltaHandler(aDelta As DeltaInfo)
End Namespace
