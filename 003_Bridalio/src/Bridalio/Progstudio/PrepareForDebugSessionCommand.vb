Namespace Bridalio.Progstudio
    Public Class PrepareForDebugSessionCommand
        Inherits BxAbstractProgStudioCommand

        ''' <summary>
        ''' Pending UI messages run before the output scrolls. Without a last build output, nothing
        ''' is prepared. After a failed build, breakpoints, locals and the monitor are left as they
        ''' are.
        ''' </summary>
        Public Overloads Overrides Sub Execute()
            Application.DoEvents()
            ProgStudio.OutputList.ScrollDown()
            If ProgStudio.LastBuildOutput IsNot Nothing Then
                If Not ProgStudio.LastBuildOutput.Success Then
                    Return
                End If

                ProgStudio.BreakpointList.ResynchronisizeBreakpoints(ProgStudio)
                If ProgStudio.LastBuildOutput IsNot Nothing AndAlso ProgStudio.LastBuildOutput.DebugSymbols IsNot Nothing Then
                    ProgStudio.Watchlists.Locals.SetLocals(ProgStudio.LastBuildOutput.DebugSymbols)
                End If
                ' The monitor is reset before taking the active system's cycle frequency.
                ProgStudio.Monitor.FastMonitor1.Reset()
                ProgStudio.Monitor.FastMonitor1.CycleFrequency = ProgStudio.Projectmanager1.Project.GetActiveSystem.Config.CycleFrequency
            End If
        End Sub

        Public Sub New(ByVal owner As BxProgStudio)
            MyBase.New(owner)
        End Sub

    End Class

End Namespace
