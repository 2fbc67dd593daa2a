Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Starts the debugger, or lets a halted program run on. Without a session the active system is
    ''' built first, and the build's post-build action starts the debugger. It is connected to the
    ''' start buttons of the debug menu and the debug toolbar.
    ''' </summary>
    Public Class RunDebuggerCommand
        Inherits BxAbstractProgStudioCommand

        Public Overrides Sub Execute()
            If ProgStudio.Debugger.Mode = BxDebuggerMode.Off Then
                ProgStudio.PendingAfterBuildAction = AfterBuildAction.StartDebugger
                BuildCommand.GetCommand(ProgStudio).Execute()
            Else
                ProgStudio.Debugger.Go(False)
            End If
        End Sub

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.BtnDebugStart.Activate, AddressOf OnExecute
            AddHandler ide.SpeedBtnDebugStart.Activate, AddressOf OnExecute
        End Sub

    End Class

    ''' <summary>
    ''' Executes the next statement. Without a session the active system is built first, and the
    ''' build's post-build action starts the debugger halted at the reset address. It is connected to
    ''' the single step buttons of the debug menu and the debug toolbar.
    ''' </summary>
    Public Class StepIntoCommand
        Inherits BxAbstractProgStudioCommand

        Public Overrides Sub Execute()
            If ProgStudio.Debugger.Mode = BxDebuggerMode.Off Then
                ProgStudio.PendingAfterBuildAction = AfterBuildAction.StepDebugger
                BuildCommand.GetCommand(ProgStudio).Execute()
            Else
                ProgStudio.Debugger.StepInto(False)
            End If
        End Sub

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.BtnDebugStep.Activate, AddressOf OnExecute
            AddHandler ide.SpeedBtnDebugStep.Activate, AddressOf OnExecute
        End Sub

    End Class

    ''' <summary>
    ''' Ends the debug session. It is connected to the stop buttons of the debug menu and the debug
    ''' toolbar.
    ''' </summary>
    Public Class StopDebuggerCommand
        Inherits BxAbstractProgStudioCommand

        Public Overrides Sub Execute()
            ProgStudio.Debugger.Stop(False)
        End Sub

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.BtnDebugStop.Activate, AddressOf OnExecute
            AddHandler ide.SpeedBtnDebugStop.Activate, AddressOf OnExecute
        End Sub

    End Class

    ''' <summary>
    ''' Moves the program counter to the statement at the caret of the active editor. It is
    ''' connected to the debug menu, the debug toolbar and the editor's context menu.
    ''' </summary>
    Public Class SetStatementCommand
        Inherits BxAbstractProgStudioCommand

        Public Overrides Sub Execute()
            ProgStudio.Debugger.SetNextStatement()
        End Sub

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.BtnSetNextStatement.Activate, AddressOf OnExecute
            AddHandler ide.SetNextStatementToolbarButton.Activate, AddressOf OnExecute
            AddHandler ide.ContextBtnSetNextStatement.Activate, AddressOf OnExecute
        End Sub

    End Class

    ''' <summary>
    ''' Lets the stopwatch count the machine cycles from now on, after the ones it counted before a
    ''' pause.
    ''' </summary>
    Public Class StopwatchPlayCommand
        Inherits BxAbstractProgStudioCommand

        Public Overrides Sub Execute()
            With ProgStudio.StopwatchControl
                If .State <> StopwatchState.Running Then
                    ._startCycles = ProgStudio.Debugger.MachineCycles
                    .State = StopwatchState.Running
                    .Synchronize()
                End If
            End With
        End Sub

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.SpeedBtnStartStopwatch.Activate, AddressOf OnExecute
        End Sub

    End Class

    ''' <summary>
    ''' Halts the stopwatch and keeps the cycles counted so far.
    ''' </summary>
    Public Class StopwatchPauseCommand
        Inherits BxAbstractProgStudioCommand

        Public Overrides Sub Execute()
            With ProgStudio.StopwatchControl
                If .State = StopwatchState.Running Then
                    .Synchronize()
                    ._accumulatedCycles += ProgStudio.Debugger.MachineCycles - ._startCycles
                    .State = StopwatchState.Pause
                End If
            End With
        End Sub

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.SpeedBtnPauseStopwatch.Activate, AddressOf OnExecute
        End Sub

    End Class

    ''' <summary>
    ''' Stops the stopwatch and clears its display.
    ''' </summary>
    Public Class StopwatchStopCommand
        Inherits BxAbstractProgStudioCommand

        Public Overrides Sub Execute()
            ProgStudio.StopwatchControl.State = StopwatchState.Stopped
        End Sub

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.SpeedBtnStopStopwatch.Activate, AddressOf OnExecute
        End Sub

    End Class

    ''' <summary>
    ''' Switches the stopwatch display between machine cycles and time.
    ''' </summary>
    Public Class StopwatchToogleBaseCommand
        Inherits BxAbstractProgStudioCommand

        Public Overrides Sub Execute()
            ProgStudio.SpeedBtnStopwatchBase.Checked = Not ProgStudio.SpeedBtnStopwatchBase.Checked
            ProgStudio.StopwatchControl.Synchronize()
        End Sub

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.SpeedBtnStopwatchBase.Activate, AddressOf OnExecute
        End Sub

    End Class

End Namespace
