Namespace Bridalio.Progstudio

    ''' <summary>
    ''' The execution mode of the <see cref="BxDebugger"/>.
    ''' </summary>
    Public Enum BxDebuggerMode
        ''' <summary>No debug session.</summary>
        Off
        ''' <summary>The program is being loaded into the simulator.</summary>
        Initialize
        ''' <summary>The program is loaded and waits for the first run or step.</summary>
        Ready
        ''' <summary>The simulator executes the program.</summary>
        Run
        ''' <summary>The simulator is halted at a statement.</summary>
        Break
        ''' <summary>The session could not be started.</summary>
        Malfunction
    End Enum

    ''' <summary>
    ''' When the condition of a breakpoint lets it stop.
    ''' </summary>
    Public Enum BxBreakpointConditionType
        ''' <summary>Stops when the condition evaluates to a value other than 0.</summary>
        WhenTrue
        ''' <summary>Stops when the value of the condition differs from the one of the last pass.</summary>
        WhenChanged
    End Enum

    ''' <summary>
    ''' Where a breakpoint is placed.
    ''' </summary>
    Public Enum BxBreakpointLocationType
        None
        [Function]
        File
        Data
        Address
    End Enum

    ''' <summary>
    ''' How the hit count of a breakpoint decides on which pass it stops.
    ''' </summary>
    Public Enum BxHitCountType
        ''' <summary>Stops on every pass.</summary>
        None
        ''' <summary>Stops on the pass whose count equals the target.</summary>
        Equal
        ''' <summary>Stops on every pass from the target on.</summary>
        GreaterOrEqual
        ''' <summary>Stops on every pass whose count is a multiple of the target.</summary>
        Multiple
    End Enum

    ''' <summary>
    ''' The breakpoints of the debugger.
    ''' </summary>
    Public Interface BxBreakpoints
        Inherits IList(Of BxBreakpoint)

        Function Add(ByVal [function] As String, ByVal file As String, ByVal line As Integer, ByVal column As Integer, ByVal condition As String, ByVal conditionType As BxBreakpointConditionType, ByVal data As String, ByVal dataCount As Integer, ByVal address As String, ByVal hitCount As Integer, ByVal hitCountType As BxHitCountType) As BxBreakpoints
    End Interface

    ''' <summary>
    ''' The expressions (members, arguments, locals) of a debug expression or stack frame.
    ''' </summary>
    Public Interface BxExpressions
        Inherits IEnumerable(Of BxExpression)
    End Interface

    ''' <summary>
    ''' The frames of the call stack.
    ''' </summary>
    Public Interface BxStackFrames
        Inherits IEnumerable(Of BxStackFrame)
    End Interface

    ''' <summary>
    ''' The state of the stopwatch on the stopwatch toolbar.
    ''' </summary>
    Public Enum StopwatchState
        Stopped
        Running
        Pause
    End Enum

End Namespace

Namespace ProgressKind

    ''' <summary>
    ''' What a progress report of the debugger's worker asks the UI thread to do.
    ''' </summary>
    Friend Enum DebuggerAction
        ''' <summary>Show the program counter and refresh the views.</summary>
        GotoPC
        ''' <summary>Switch the debugger to the mode carried by the report.</summary>
        SwitchState
    End Enum

End Namespace
