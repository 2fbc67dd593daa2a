Namespace Bridalio.Progstudio

    ''' <summary>
    ''' One entry of the instruction dispatcher: executes the instruction at the program counter
    ''' and charges its machine cycles.
    ''' </summary>
    Friend Interface ICommand
        Property Cycles() As Integer
        Sub Execute()
    End Interface

End Namespace

Namespace ProgressReporting

    ''' <summary>
    ''' A peripheral (timer) that is told how many machine cycles have passed.
    ''' </summary>
    Friend Interface IProgressReporter
        Sub Report(ByVal clock As Integer)
    End Interface

End Namespace
