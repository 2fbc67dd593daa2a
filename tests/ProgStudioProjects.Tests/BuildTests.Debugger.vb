Imports System.IO
Imports Bridalio.Progstudio
Imports Xunit

' The debugger and the tool bar of an opened project, through the IDE window's own commands.
Partial Public Class BuildTests

    <Fact>
    Public Sub ABreakpointOnAnIndentedInstructionStopsTheRunThere()
        Dim system As Systemnode = OpenProject(False, "MAIN.ASM",
            "        ORG 0",
            "START:  MOV R0,#0",
            "AGAIN:  INC R0",
            "        MOV A,R0",
            "        CJNE R0,#5,AGAIN",
            "        SJMP START")
        Dim studio As BxProgStudio = _ide.Studio
        Try
            _ide.Ui(Sub()
                        ' The project opened its main file before the test wrote it.
                        studio.Commands(PsCommands.CloseAllDocuments).Execute()
                        studio.Projectmanager1.OpenFile(Path.Combine(system.Src.FileSystemPath, "MAIN.ASM"), TD.SandDock.WindowOpenMethod.OnScreenActivate)
                        Dim editor As BxSourceEditor = studio.EditorInfo.ActiveSourceEditor
                        editor.SelectText(editor.Text.IndexOf("MOV A,R0"), 0)
                        studio.ContextBtnToogleBreakpoint.PerformActivate()
                    End Sub)

            RunBuild(Sub() studio.BtnDebugStart.PerformActivate())
            WaitWhile(Function() studio.Debugger.Mode <> BxDebuggerMode.Break, 10)

            ' Stopped before the MOV A,R0 at 0003h, in the loop's first pass.
            Assert.Equal(BxDebuggerMode.Break, _ide.Ui(Function() studio.Debugger.Mode))
            Assert.Equal(3, _ide.Ui(Function() studio.Debugger.ProgramCounter))
            Assert.Equal(1, _ide.Ui(Function() CInt(studio.Debugger.Simulator.Memory.IDATASegment(0))))
        Finally
            _ide.Ui(Sub() If studio.Debugger.Mode <> BxDebuggerMode.Off Then studio.Commands(PsCommands.DebuggerStop).Execute())
            WaitWhile(Function() studio.Mode <> ProgStudioMode.DesignMode, 10)
            _ide.Ui(Sub() studio.Commands(PsCommands.CloseAllDocuments).Execute())
        End Try
    End Sub

    <Fact>
    Public Sub ABreakpointOnTheFirstInstructionStopsEveryRunThere()
        Dim system As Systemnode = OpenProject(False, "MAIN.ASM",
            "        ORG 0",
            "START:  MOV R0,#7",
            "        INC R0",
            "        SJMP $")
        Dim studio As BxProgStudio = _ide.Studio
        Try
            _ide.Ui(Sub()
                        studio.Commands(PsCommands.CloseAllDocuments).Execute()
                        studio.Projectmanager1.OpenFile(Path.Combine(system.Src.FileSystemPath, "MAIN.ASM"), TD.SandDock.WindowOpenMethod.OnScreenActivate)
                        Dim editor As BxSourceEditor = studio.EditorInfo.ActiveSourceEditor
                        editor.SelectText(editor.Text.IndexOf("MOV R0,#7"), 0)
                        studio.ContextBtnToogleBreakpoint.PerformActivate()
                    End Sub)

            ' A second run after a stop halts at the reset address again, before MOV R0,#7.
            For run As Integer = 1 To 2
                RunBuild(Sub() studio.BtnDebugStart.PerformActivate())
                WaitWhile(Function() studio.Debugger.Mode <> BxDebuggerMode.Break, 5)

                Assert.Equal(BxDebuggerMode.Break, _ide.Ui(Function() studio.Debugger.Mode))
                Assert.Equal(0, _ide.Ui(Function() studio.Debugger.ProgramCounter))
                Assert.Equal(0, _ide.Ui(Function() CInt(studio.Debugger.Simulator.Memory.IDATASegment(0))))

                _ide.Ui(Sub() studio.Commands(PsCommands.DebuggerStop).Execute())
                WaitWhile(Function() studio.Mode <> ProgStudioMode.DesignMode, 10)
            Next
        Finally
            _ide.Ui(Sub() If studio.Debugger.Mode <> BxDebuggerMode.Off Then studio.Commands(PsCommands.DebuggerStop).Execute())
            WaitWhile(Function() studio.Mode <> ProgStudioMode.DesignMode, 10)
            _ide.Ui(Sub() studio.Commands(PsCommands.CloseAllDocuments).Execute())
        End Try
    End Sub

    <Fact>
    Public Sub AnOpenedProjectEnablesTheProgrammingToolbarButtons()
        Dim studio As BxProgStudio = _ide.Studio
        ' As at the start, before any project.
        _ide.Ui(Sub()
                    studio.SpeedBtnISP.Enabled = False
                    studio.SilabsBridgeButton.Enabled = False
                    studio.CypressBrigdeButton.Enabled = False
                End Sub)

        OpenProject(False, "MAIN.ASM", "        NOP")

        Assert.True(_ide.Ui(Function() studio.SpeedBtnISP.Enabled AndAlso studio.SilabsBridgeButton.Enabled AndAlso studio.CypressBrigdeButton.Enabled))
    End Sub

End Class
