Namespace Bridalio.Shared.CALTAVEX
Public Interface IBxBinaryDocumentMetaInfoDelta
    Inherits IDisposable


    ReadOnly Property IsSentinel As Boolean


    Function CountNodes() As Long
End Interface
End Namespace
