Imports Bridalio.Hardware
Imports Bridalio.Localizer
Imports Bridalio.Shared.BxTypes

Namespace Bridalio.Progstudio
''' <summary>
''' Command that programs a Silicon Labs device with the single hex file of the active system,
''' optionally building first.
''' </summary>
Public Class SilabsBridgeCommand : Inherits BxAbstractProgStudioCommand
#Region "Member"
    Private Shared m_instance As SilabsBridgeCommand
#End Region


#Region "Construction"
    Public Shared Function GetCommand(ByVal ide As BxProgStudio) As SilabsBridgeCommand
        If m_instance Is Nothing Then
            m_instance = New SilabsBridgeCommand(ide)
        End If
        Return m_instance
    End Function
#End Region

    ''' <summary>
    ''' Address span for the assembler build. Example: memory 8192 gives 6145..8192. Memory 65536
    ''' gives 63488..65536, because the subtracted size reaches 2048 only once memory \ 8 exceeds
    ''' 2048.
    ''' </summary>
    Private Function GetBuildInterval() As BxIntegerSpan
        Dim sys As Systemnode = ProgStudio.Projectmanager1.Project.GetActiveSystem
        Dim memsize As Integer = sys.Config.MemorySize
        Return New BxIntegerSpan(memsize - Math.Min(2048, Math.Max((memsize \ 8), 2048) - 1), Math.Min(sys.Config.MemorySize, 65536))
    End Function
    ''' <summary>
    ''' Path of silabsapi.lib in the active system's source folder. Whether the file exists is not
    ''' checked here.
    ''' </summary>
    Private Function GetSrcPartOfLib() As String
        Dim prj As Systemnode = ProgStudio.Projectmanager1.Project.GetActiveSystem
        Return IO.Path.Combine(prj.Src.FileSystemPath, "silabsapi.lib")
    End Function

    Public Overrides Sub Execute()

        ' A missing driver ends the command before any device query or build.
        If Not BxSilabsBridge.DoLibrarysExists Then
            MsgBox(StringProvider.Strings.ISP.SilabsBridge.MissingDriver, MsgBoxStyle.Critical, My.Application.Info.ProductName)
            Exit Sub
        End If

        If BxSilabsBridge.CountOfConnectedDevices = 0 Then
            Dim s As String = StringProvider.Strings.ISP.Messages.ItseemsthatnosuitableISPDeviceisconnected
            MsgBox(s, MsgBoxStyle.Information, My.Application.Info.ProductName)
            Exit Sub
        End If

        Dim errorList As New System.Text.StringBuilder
        Dim outfiles() As String = Nothing

        ' The build is skipped without an active system. The check further down then reports the
        ' missing system.
        If Software.Settings.ProgStudio.Silabs.BuildBeforeISP AndAlso ProgStudio.Projectmanager1.ActiveSystem IsNot Nothing Then
            Dim psys As Systemnode = ProgStudio.Projectmanager1.ActiveSystem
            If Not psys.IsCSystem Then
                Dim m As BxIntegerSpan = GetBuildInterval()
                ' Assembler systems are assembled in the foreground over the span above. The
                ' result is stored for the success check below.
                ProgStudio.LastBuildOutput = ProgStudio.Assembler.StartSync(psys.GetAssemblerEntryFile, m.First, m.Last, psys.Config.CreatePreprozessorOutput)
            Else

                Dim cmd As BuildCommand = ProgStudio.Commands(PsCommands.Build)
                cmd.ForceBuild = False
                cmd.Execute()

            End If


            ' UsedCompiler is tested as a flag. SDCC systems are judged by BuildSDCCSystem; others
            ' by LastBuildOutput, where a missing output counts as failure. A failed build exits
            ' without a message.
            If psys IsNot Nothing AndAlso (psys.Config.UsedCompiler And BxCompilerType.SDCC) = BxCompilerType.SDCC Then
                Dim cBuild As BuildSDCCSystem = BuildSDCCSystem.GetCommand(ProgStudio)
                If Not cBuild.BuildSuccess Then
                    Exit Sub
                End If
            ElseIf ProgStudio.LastBuildOutput Is Nothing OrElse Not ProgStudio.LastBuildOutput.Success Then
                Exit Sub
            End If
        End If

        If Not Software.Settings.ProgStudio.Assembler.CreateIntelHexOutput Then
            errorList.AppendLine(StringProvider.Strings.ISP.Messages.TheIntelHexOutputIsntEnabled & ".")
        End If


        If Not Software.Settings.ProgStudio.Assembler.IntelHexExtention.Equals(".hex", StringComparison.CurrentCultureIgnoreCase) Then
            errorList.AppendLine(StringProvider.Strings.ISP.Messages.TheFileExtentionOfIntelHexIsntHex & ".")
        End If

        If ProgStudio.Projectmanager1.ActiveSystem Is Nothing Then
            errorList.AppendLine(StringProvider.Strings.ISP.Messages.ThereIsNoActiveSystemPresent & ".")

        Else
            Dim activeSys As Systemnode = ProgStudio.Projectmanager1.ActiveSystem
            Dim out As String = activeSys.Out.FileSystemPath

            If Not IO.Directory.Exists(out) Then
                errorList.AppendLine(StringProvider.Strings.ISP.Messages.TheOutputDirectoryDoesntExist & ".")
            Else
                outfiles = IO.Directory.GetFiles(out, "*.hex")
                If outfiles.Length = 0 Then
                    errorList.AppendLine(StringProvider.Strings.ISP.Messages.TheOutputDirectoryDoesntContainAHexFile & ".")
                End If
            End If

        End If

        If errorList.Length > 0 Then
            MsgBox(StringProvider.Strings.ISP.Messages.UnableToProgramTheFirmwareBecause & ":" & vbCrLf & errorList.ToString(), MsgBoxStyle.Information, My.Application.Info.ProductName)
            Exit Sub
        End If

        ' Zero files were rejected above, so the else branch means more than one hex file.
        If outfiles.Length = 1 Then
            ProgStudio.WindowOutput.Open(TD.SandDock.WindowOpenMethod.OnScreenActivate)
            ProgStudio.OutputList.AddLine(StringProvider.Strings.ISP.Messages.ProgrammingOfISPDeviceStarted)
            ProgStudio.BxSilabsBridge1.ProgramAsync(outfiles(0))
        Else
            MsgBox(StringProvider.Strings.ISP.Messages.ThereAreMoreThenOneHexfilesInOutputFolder, MsgBoxStyle.Information, My.Application.Info.ProductName)
        End If

    End Sub

    ''' <summary>
    ''' UserState 0 marks a program run. Any other value is reported as failure even without an
    ''' error.
    ''' </summary>
    Private Sub SilabsBridge_ProgramAsyncComplete(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        If e.Error Is Nothing Then
            Dim programOrerase As Integer = CType(e.UserState, Integer)
            If programOrerase = 0 Then 'Program
                ProgStudio.OutputList.AddLine(StringProvider.Strings.ISP.Messages.FirmwareIsSuccessesfullyWrittenToEEProm)
            Else
                ProgStudio.OutputList.AddLine(StringProvider.Strings.ISP.Messages.ProgrammingFailed)
            End If
        Else
            ProgStudio.OutputList.AddLine(StringProvider.Strings.ISP.Messages.ProgrammingFailed)
        End If
    End Sub


#Region "Constructor"
    ''' <summary>
    ''' Private, so the button and completion handlers are added once through GetCommand.
    ''' </summary>
    Private Sub New(ByVal context As BxProgStudio)
        MyBase.New(context)
        AddHandler context.SilabsBridgeButton.Activate, AddressOf OnExecute
        AddHandler context.BxSilabsBridge1.ProgramAsyncComplete, AddressOf SilabsBridge_ProgramAsyncComplete
    End Sub
#End Region

End Class
End Namespace
