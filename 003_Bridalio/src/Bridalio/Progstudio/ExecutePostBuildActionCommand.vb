Option Explicit On
Imports System.Windows.Forms

Namespace Bridalio.Progstudio
Public Class ExecutePostBuildActionCommand
    Inherits BxAbstractProgStudioCommand


    Public Sub New(ByVal owner As BxProgStudio)
        MyBase.New(owner)

    End Sub
    ''' <summary>
    ''' Runs the action queued for after the build, then clears it so it runs once. When there is no
    ''' output or the build failed, the pending action is left unchanged.
    ''' </summary>
    Public Overrides Sub Execute()
        If ProgStudio.LastBuildOutput Is Nothing Then Exit Sub
        If ProgStudio.LastBuildOutput.Success = False Then Exit Sub

        Select Case ProgStudio.PendingAfterBuildAction
            Case AfterBuildAction.None
                ' Even without a debug action, breakpoints are re-sent to match the new build.
                ProgStudio.BreakpointList.ResynchronisizeBreakpoints(ProgStudio)
            Case AfterBuildAction.StartDebugger
                If ProgStudio.LastBuildOutput.Success Then
                    ' The debug session is prepared before breakpoints are sent, and they are sent
                    ' before the debugger runs.
                    Dim c As New PrepareForDebugSessionCommand(ProgStudio)
                    c.Execute()
                    'Send all breakpoints
                    ProgStudio.BreakpointList.ResynchronisizeBreakpoints(ProgStudio)
                    ProgStudio.Debugger.Go(True)
                Else
                    ProgStudio.BreakpointList.ResynchronisizeBreakpoints(ProgStudio)
                    ProgStudio.Mode = ProgStudioMode.DesignMode
                End If

            Case AfterBuildAction.StepDebugger
                If ProgStudio.LastBuildOutput.Success = False Then Exit Sub
                Dim c As New PrepareForDebugSessionCommand(ProgStudio)
                c.Execute()
                'Send all breakpoints
                ProgStudio.BreakpointList.ResynchronisizeBreakpoints(ProgStudio)
                ProgStudio.Debugger.StepInto(True)

        End Select
        ProgStudio.PendingAfterBuildAction = AfterBuildAction.None
    End Sub


End Class
End Namespace
