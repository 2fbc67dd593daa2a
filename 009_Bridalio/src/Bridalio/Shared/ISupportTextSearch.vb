Namespace Bridalio.Shared
''' <summary>
''' Replace is overloaded on Integer and Int64 offsets, so an Integer argument binds to the Integer
''' version and a Long argument to the Int64 one.
''' </summary>
Public Interface ISupportTextSearch

    Function Replace(ByVal options As BxFindReplaceOptions, ByVal offset As Integer) As BxFindReplaceResult

    Function Find(options As BxFindReplaceOptions) As BxFindReplaceResult

    Function Find(ByVal options As BxFindReplaceOptions, ByVal startOffset As Int64) As BxFindReplaceResult

    Function Replace(ByVal options As BxFindReplaceOptions, ByVal offset As Int64) As BxFindReplaceResult

    ''' <summary>
    ''' ReplaceAll returns an Int32 count instead of a BxFindReplaceResult.
    ''' </summary>
    Function ReplaceAll(options As BxFindReplaceOptions) As Int32

    Function ReplaceNext(Options As BxFindReplaceOptions) As BxFindReplaceResult
End Interface
End Namespace
