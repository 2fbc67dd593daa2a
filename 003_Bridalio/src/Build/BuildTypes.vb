Namespace Bridalio.Progstudio

    ''' <summary>
    ''' The C toolchains a C system may build with; a system may name Bridalio C51 together with
    ''' Keil C51. The values are stored in the system files.
    ''' </summary>
    <Flags()>
    Public Enum BxCompilerType
        None = 0
        BridalioC51 = 1
        KeilC51 = 2
        SDCC = 4
    End Enum

    ''' <summary>
    ''' Compiles one source file of a system; returns the path of its object file, or Nothing when
    ''' the file is no source.
    ''' </summary>
    Public Interface IBxCompileStrategy
        Function Compile(ByVal fileToCompile As FileNode) As String
    End Interface

    ''' <summary>
    ''' Links the object files of a system into its output.
    ''' </summary>
    Public Interface IBxLinkStrategy
        Sub Link(ByVal system As Systemnode, ByVal objectFiles() As System.IO.FileInfo)
    End Interface

End Namespace

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' What the IDE does once a build has finished (BxProgStudio.PendingAfterBuildAction, carried
    ''' out by ExecutePostBuildActionCommand).
    ''' </summary>
    Public Enum AfterBuildAction
        None
        StartDebugger
        StepDebugger
        ShowErrors
    End Enum

    ''' <summary>
    ''' Number formats of the build messages.
    ''' </summary>
    Friend NotInheritable Class Formats

        ''' <summary>Seconds with milliseconds, e.g. 1.250.</summary>
        Public Const TimeMS As String = "0.000"

        Private Sub New()
        End Sub

    End Class

End Namespace
