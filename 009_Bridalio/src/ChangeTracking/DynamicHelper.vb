Namespace ChangeTracking
''' <summary>
''' Friend scope limits this handler type to code within this assembly.
''' </summary>
Friend Delegate Sub DeltaHandler(aDelta As Delta)
End Namespace
