Namespace Bridalio.Driver.Setup
''' <summary>
''' Steps move through these values. WaitingForStart is the default value.
''' </summary>
Public Enum ProgressState
    WaitingForStart
    Started
    Finished
    Failed
End Enum
End Namespace
