Namespace Bridalio.Shared
''' <summary>
''' Inside Bridalio.Shared this parameterless Action delegate takes precedence over the imported
''' System.Action.
''' </summary>
Public Delegate Sub Action()

Public Interface IBxAction
    Sub Execute()


    Function Clone() As IBxAction
End Interface
End Namespace
