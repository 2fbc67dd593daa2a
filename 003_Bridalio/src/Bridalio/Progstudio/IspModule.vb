Imports Bridalio.Software

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Runs the external flashing tool with arguments built from the saved settings and collects
    ''' its output in Lines. Handlers for UpdateOutput and Done run on the thread of the form passed
    ''' to the constructor.
    ''' </summary>
    Public Class AtmelFlipInterface

        Public Event UpdateOutput As EventHandler(Of EventArgs)
        Public Event Done As EventHandler(Of EventArgs)
        Public Lines As Collections.Specialized.StringCollection = New Collections.Specialized.StringCollection

        Private Delegate Sub ActionCallback()
        Private _ide As Form
        Private V24SpeedList() As Integer = {115200, 57600, 38400, 19200, 9600, 4800}

        ''' <summary>
        ''' Looks for atmelflip\batchisp.exe beside the executable, then two directories up. For
        ''' example, ...\bin\Debug is checked first, then the folder above bin. Returns Nothing if
        ''' neither exists.
        ''' </summary>
        Private Shared Function GetLocalAtmelFlipBatchisp() As String

            Dim rAtmelFlipBatchisp As IO.DirectoryInfo

            Dim pStarDirectorySeparatorChar As Char = IO.Path.DirectorySeparatorChar

            Dim rResult As String = Application.StartupPath & pStarDirectorySeparatorChar & "atmelflip" & pStarDirectorySeparatorChar & "batchisp.exe"

            If (IO.File.Exists(rResult)) Then
                Return rResult
            End If

            ' Each step up happens only if a parent exists, so a root or one-level path stops
            ' early instead of throwing.
            rAtmelFlipBatchisp = New IO.DirectoryInfo(Application.StartupPath)

            If (rAtmelFlipBatchisp.Exists) Then
                If (Not rAtmelFlipBatchisp.Parent Is Nothing) Then
                    rAtmelFlipBatchisp = rAtmelFlipBatchisp.Parent
                    If (rAtmelFlipBatchisp.Exists) Then
                        If (Not rAtmelFlipBatchisp.Parent Is Nothing) Then
                            rAtmelFlipBatchisp = rAtmelFlipBatchisp.Parent
                        End If
                    End If
                End If

            End If


            rResult = rAtmelFlipBatchisp.FullName & pStarDirectorySeparatorChar & "atmelflip" & pStarDirectorySeparatorChar & "batchisp.exe"

            If (IO.File.Exists(rResult)) Then
                Return rResult
            End If

            Return Nothing

        End Function

        Public Property BufferFilepath As String

        Protected Overloads Overridable Sub OnUpdateOutput()
            RaiseEvent UpdateOutput(Me, EventArgs.Empty)
        End Sub
        Protected Overloads Overridable Sub OnDone()
            RaiseEvent Done(Me, EventArgs.Empty)
        End Sub

        Private Shared Function GetStartInfoControllerLine() As String

            Dim rResult As String

            Dim rInterface As ISPHardware = CType(Settings.ProgStudio.AtmelFlip.Interface, ISPHardware)

            Dim rController As ISPDevice

            ' Enum.Parse throws if the saved name is not an ISPDevice member. GetName then writes
            ' the member name, so a numeric saved value still becomes a name.
            rController = CType(System.Enum.Parse(GetType(ISPDevice), Settings.ProgStudio.AtmelFlip.Controller), ISPDevice)

            rResult = String.Format("-device={0}", System.Enum.GetName(GetType(ISPDevice), rController))


            Return rResult

        End Function
        Private Shared Function GetStartInfoInterfaceLine() As String

            Dim rInterface As ISPHardware
            Dim rComPort As ISPPort
            Dim rComSpeed As Integer

            Dim rResult As String

            rInterface = CType(Settings.ProgStudio.AtmelFlip.Interface, ISPHardware)
            rComPort = CType(Settings.ProgStudio.AtmelFlip.V24Port, ISPPort)
            rComSpeed = CType(Settings.ProgStudio.AtmelFlip.V24Speed, Integer)

            ' RS232 gets no -hardware token. Every other part begins with a space, so the pieces
            ' can be appended without separators.
            If (rInterface <> ISPHardware.RS232) Then
                rResult = " -hardware=" & System.Enum.GetName(GetType(ISPHardware), rInterface)
            End If

            If (rInterface = ISPHardware.RS232) Then

                ' Serial options are written only when they differ from COM1 at 115200.
                If (rComPort <> ISPPort.COM1 OrElse rComSpeed <> 115200) Then
                    rResult &= " -port=serial"
                    rResult &= " -comport=" & System.Enum.GetName(GetType(ISPPort), rComPort)
                    rResult &= " -comspeed=" & rComSpeed.ToString(System.Globalization.CultureInfo.InvariantCulture.NumberFormat)
                End If

                If (Settings.ProgStudio.AtmelFlip.AutoISP) Then
                    rResult &= " -auto_isp=yes"
                    Dim rResetIsHighActive As Boolean = Settings.ProgStudio.AtmelFlip.ResetisHighActive
                    Dim rPSENIsLowActive As Boolean = Settings.ProgStudio.AtmelFlip.PSENislowActive
                    ' Level flags are written only when they differ from reset active high and
                    ' PSEN active high.
                    If (Not rResetIsHighActive OrElse rPSENIsLowActive) Then
                        rResult &= String.Format(" -res_lev_act_{0} -psen_lev_act_{1}", IIf(rResetIsHighActive, "high", "low"), IIf(rPSENIsLowActive, "low", "high"))
                    End If

                End If
            End If

            Return rResult

        End Function
        Private Function GetOptions() As String

            Dim rResult As String

            Dim rLevel As ISPSecurityLevel = CType(Settings.ProgStudio.AtmelFlip.ReadProtectionLevel, ISPSecurityLevel)

            rResult = " -action=options"

            If (Settings.ProgStudio.AtmelFlip.ActionDelete) Then
                rResult &= " clear"
            End If

            If (Settings.ProgStudio.AtmelFlip.ActionEmptyTest) Then
                rResult &= " blank_check"
            End If

            ' The path is quoted so spaces survive. Clear and blank_check come before the buffer,
            ' program and verify after it.
            rResult &= String.Format(" -buffer=""{0}""", BufferFilepath)

            If (Settings.ProgStudio.AtmelFlip.ActionProgram) Then
                rResult &= " program"
            End If

            If (Settings.ProgStudio.AtmelFlip.ActionValidate) Then
                rResult &= " verify"
            End If

            If (Settings.ProgStudio.AtmelFlip.SetBootloaderBit) Then
                rResult &= " sec11"
            Else
                rResult &= " nosec11"
            End If


            If (Settings.ProgStudio.AtmelFlip.X2) Then
                rResult &= " x2"
            Else
                rResult &= " nox2"
            End If

            ' SSL0 writes no security token.
            If (rLevel <> ISPSecurityLevel.SSL0) Then
                rResult &= String.Format(" security={0}", System.Enum.GetName(GetType(ISPSecurityLevel), rLevel))
            End If

            If (Settings.ProgStudio.AtmelFlip.AutoStart) Then
                rResult &= " " & "autostart" & " " & IIf(Settings.ProgStudio.AtmelFlip.PulseResetPin, "pulse_reset", "pulse_reset_off") & " " & " startadr=" & Settings.ProgStudio.AtmelFlip.StartAddress
            End If

            Return rResult
        End Function

        Private Shared Function GetStartInfo(ByVal lines As String) As ProcessStartInfo

            Dim rFilename As String = GetLocalAtmelFlipBatchisp()


            Dim rStartInfo = New ProcessStartInfo(rFilename, lines)

            rStartInfo.CreateNoWindow = True
            ' Redirecting the streams requires UseShellExecute False. CreateNoWindow keeps the
            ' console hidden.
            rStartInfo.UseShellExecute = False
            rStartInfo.RedirectStandardError = True
            rStartInfo.RedirectStandardInput = True
            rStartInfo.RedirectStandardOutput = True

            Return rStartInfo

        End Function
        Public Sub StartBatchISP()

            '>batchisp -hardware=usb -device=AT89C51SND1C -operation=program erase blank_check -file=outfile.a90 loadbuffer outfile.a90 program verify start reset 0 -verbose
            Dim rControllerLine As String = GetStartInfoControllerLine()
            Dim rInterfaceLine As String = GetStartInfoInterfaceLine()

            Dim rOptionsLine As String = GetOptions()

            Lines.Add(GetLocalAtmelFlipBatchisp() & " " & rControllerLine & " " & rInterfaceLine & " " & rOptionsLine)

            Dim rLines As String = rControllerLine & rInterfaceLine & rOptionsLine

            Dim rStartInfo As ProcessStartInfo = GetStartInfo(rLines)

            ' Without a buffer file nothing starts, and neither event is raised.
            If (IO.File.Exists(BufferFilepath)) Then

                Dim rProcess As Process = New Process()
                rProcess.StartInfo = rStartInfo

                Dim rSyncOnDelegate As ActionCallback = New ActionCallback(AddressOf OnUpdateOutput)

                Try

                    rProcess.Start()

                    ' The error stream is read in the background, so the tool never blocks on a full
                    ' error pipe; its text follows the output lines.
                    Dim rErrors As Threading.Tasks.Task(Of String) = rProcess.StandardError.ReadToEndAsync()

                    Dim rStartTime As Date = Now
                    Dim rCurrentLine As String

                    Do Until (rProcess.HasExited)

                        ' ReadLine blocks until a line or end of stream arrives, so the loop
                        ' follows the tool's output rate.
                        rCurrentLine = rProcess.StandardOutput.ReadLine()

                        If (Not rCurrentLine Is Nothing) Then
                            Lines.Add(rCurrentLine)
                        End If

                        If (rStartTime.AddMilliseconds(500) <= Now) Then
                            ' Invoke blocks until the UI handler returns. Output is pushed at most
                            ' every 500 ms, not on every line.
                            _ide.Invoke(rSyncOnDelegate)
                            rStartTime = Now
                        End If

                    Loop

                    ' Lines still buffered when the process exits are drained here. Otherwise the
                    ' last output would be lost.
                    rCurrentLine = rProcess.StandardOutput.ReadLine()

                    Do Until rCurrentLine Is Nothing
                        Lines.Add(rCurrentLine)
                        rCurrentLine = rProcess.StandardOutput.ReadLine()
                    Loop

                    Lines.AddRange(rErrors.Result.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries))

                    Dim rDoneOnDelegate As ActionCallback = New ActionCallback(AddressOf OnDone)

                    _ide.Invoke(rDoneOnDelegate)


                Catch rEx As Exception

                    ' A failure is reported as an output line only. Done is not raised in this
                    ' case.
                    Lines.Add(rEx.Message)

                    _ide.Invoke(rSyncOnDelegate)

                End Try


            End If


        End Sub

        Public Sub New(ByVal ide As Form)
            _ide = ide
        End Sub

    End Class

    Public Class BxAtmelFlipBridge

        ''' <summary>
        ''' 115200 heads the list and is also the speed that writes no serial options.
        ''' </summary>
        Public Shared V24SpeedList() As Integer = {115200, 57600, 38400, 19200, 9600, 4800}

    End Class
End Namespace
