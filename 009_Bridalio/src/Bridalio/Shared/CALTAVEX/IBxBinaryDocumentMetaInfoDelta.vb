Namespace Bridalio.Shared.CALTAVEX
''' <summary>
''' The members describe a chain walked through Next, with IsSentinel flagging a sentinel node and
''' CountNodes returning a Long count; implementers must also provide Dispose.
''' </summary>
Public Interface IBxBinaryDocumentMetaInfoDelta
    Inherits IDisposable


    ReadOnly Property IsSentinel As Boolean

    ReadOnly Property [Next] As IBxBinaryDocumentMetaInfoDelta


    Function CountNodes() As Long
End Interface
End Namespace
