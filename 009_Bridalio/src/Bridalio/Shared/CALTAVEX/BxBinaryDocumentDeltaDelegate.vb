Namespace Bridalio.Shared.CALTAVEX
''' <summary>
''' Being Friend, this callback type can only be used inside this assembly.
''' </summary>
Friend Delegate Sub BxBinaryDocumentDeltaDelegate(ByVal aDelta As BxBinaryDocumentDelta)
End Namespace
