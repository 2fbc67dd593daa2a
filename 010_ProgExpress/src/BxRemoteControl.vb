Option Compare Text
Imports System.ComponentModel
Imports Bridalio.Hardware
Imports Bridalio.Hardware.LastUsed
Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Shared.Number
Imports Bridalio.Windows.Forms

''' <summary>
''' Queues remote commands and runs them in order. A "run" command pauses the queue until
''' ProcessFinished is called.
''' </summary>
Public Class BxRemoteControl
    Private ReadOnly _myOwner As MainForm
    Private WithEvents _myPollTimer As New Timer
    Private ReadOnly _commands As New List(Of BxRemoteCommand)
    Private _waitForProcessFinished As Boolean
    ''' <summary>
    ''' The default command file sits beside the executable. The remotefile command replaces this
    ''' path.
    ''' </summary>
    Private _remoteFile As String = AppDomain.CurrentDomain.BaseDirectory & "remote.txt"
    Private _remoteFileTimeStamp As Date
    Public Sub New(ByVal anOwner As MainForm)
        _myOwner = anOwner
    End Sub

    ''' <summary>
    ''' Commands are split at "/", so no parameter can contain a slash. Blank pieces are skipped.
    ''' The first invalid piece shows an error, clears the whole queue including earlier commands,
    ''' and returns False.
    ''' </summary>
    Friend Function ParseCommands(ByVal argumentLine As String) As Boolean
        Dim theArgs() As String

        argumentLine = argumentLine.Trim

        theArgs = argumentLine.Split("/"c)

        For i As Integer = 0 To theArgs.GetUpperBound(0)
            If theArgs(i).Trim = "" Then
                Continue For
            End If

            Dim cmd As New BxRemoteCommand(theArgs(i) & " ")
            If (Not cmd.CheckValid()) Then
                BxMsgBox.ShowDialog("Remote command error: " & ControlChars.Quote & theArgs(i) & ControlChars.Quote)
                _commands.Clear()
                Return False
            End If
            ' Pieces that parse to an empty command are accepted but not queued.
            If cmd.Command <> "" Then
                _commands.Add(cmd)
            End If
        Next
        Return True
    End Function

    Friend Function CommandCount() As Integer
        Return _commands.Count
    End Function

    Private Sub RemoteTimerTick(ByVal sender As Object, ByVal e As EventArgs) Handles _myPollTimer.Tick
        CheckRemoteFile(True)
    End Sub

    Private Sub CheckRemoteFile(ByVal waitForChangedFile As Boolean)
        Dim theFileInfo As New IO.FileInfo(_remoteFile)

        If theFileInfo.Exists Then
            ' With waitForChangedFile False the file is read even when unchanged. Otherwise only a
            ' new LastWriteTime triggers a read.
            If Not waitForChangedFile OrElse theFileInfo.LastWriteTime <> _remoteFileTimeStamp Then
                ' The timestamp is stored before reading, so a file that fails to parse is not
                ' read again until it changes.
                _remoteFileTimeStamp = theFileInfo.LastWriteTime

                Dim sr As IO.StreamReader
                Try
                    sr = New IO.StreamReader(theFileInfo.FullName)
                Catch ex As IO.IOException
                    ' The file is still in use. Clearing the timestamp lets the next tick read it.
                    _remoteFileTimeStamp = Nothing
                    Exit Sub
                End Try
                Using sr
                    Do Until sr.EndOfStream
                        If Not ParseCommands(sr.ReadLine) Then
                            Exit Do
                        End If
                    Loop
                    sr.Close()
                End Using
                ' Commands from the file go behind anything still queued. They start at once
                ' unless a run is pending.
                StartNextCommand()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Releases the wait set by "run" and continues with the queue.
    ''' </summary>
    Friend Sub ProcessFinished(ByVal sender As Object, ByVal e As EventArgs)
        _waitForProcessFinished = False
        StartNextCommand()
    End Sub

    ''' <summary>
    ''' Only the head of the queue is checked, and an empty queue gives False. Under Option Compare
    ''' Text, "hide" matches in any letter case.
    ''' </summary>
    Friend Function FirstCommandIsHide() As Boolean
        If _commands.Count = 0 Then
            Return False
        ElseIf _commands(0).Command = "hide" Then
            Return True
        Else
            Return False
        End If
    End Function

    Friend Sub StartNextCommand()
        Do While _commands.Count > 0
            If _waitForProcessFinished Then
                Exit Sub
            Else
                ' DoEvents lets the window update between commands. It can also run the poll timer
                ' or ProcessFinished in the middle of this loop, so the count and the wait flag
                ' are checked again below.
                Windows.Forms.Application.DoEvents()
            End If
            If _commands.Count > 0 AndAlso Not _waitForProcessFinished Then
                Dim cmd As BxRemoteCommand
                cmd = _commands(0)
                ' The command is removed before it runs, so a command that clears the queue or
                ' re-enters this loop never runs twice.
                _commands.RemoveAt(0)
                DoCommand(cmd)
            End If
        Loop
    End Sub

    Private Sub DoCommand(ByVal cmd As BxRemoteCommand)
        Dim theFileInfo As System.IO.FileInfo
        Dim thePollTime As Integer

        Select Case cmd.Command.ToLower
            Case "open", "edit"
                theFileInfo = New System.IO.FileInfo(cmd.Parameter(0))
                If theFileInfo.Exists Then
                    ' Only a ".pep" extension opens a project. Every other file goes to the hex
                    ' editor.
                    If cmd.Parameter(0).ToLower.EndsWith(".pep") Then
                        _myOwner.LoadProjectFile(cmd.Parameter(0), True)
                        LastUsedProjects.GetInstance.SetIntoLastUsed(cmd.Parameter(0))
                    Else
                        _myOwner.HexEditorLoadFile(cmd.Parameter(0), 0, False)
                        LastUsedFiles.GetInstance.SetIntoLastUsed(cmd.Parameter(0))
                    End If
                Else
                    If BxConstants.ShowErrors Then
                        BxMsgBox.ShowDialog(String.Format(Bridalio.Localizer.StringProvider.Strings.Files.Messages.FileXNotFound, cmd.Parameter(0)))
                    End If
                End If

            Case "run"
                If cmd.CountParameter = 0 Then
                    thePollTime = 1
                Else
                    ' The poll time is at least 1, and 1 when no parameter is given.
                    thePollTime = Math.Max(1, CInt(BxValPlus(cmd.Parameter(0))))
                End If
                ' In these modes "run" does nothing and the queue continues without waiting.
                If _myOwner.ProgExpressMode = ProgExpressModeEnum.SoftwareOptions _
                    Or _myOwner.ProgExpressMode = ProgExpressModeEnum.StartScreen _
                    Or _myOwner.ProgExpressMode = ProgExpressModeEnum.NotSpecified Then
                    Exit Sub
                Else
                    ' The flag is set before RemoteStart, so a ProcessFinished raised from inside
                    ' that call is not overwritten.
                    _waitForProcessFinished = True
                    _myOwner.RemoteStart(thePollTime)
                End If
            Case "suppresserrordialog"
                _myOwner.SuppressErrorDialog = True

            Case "minimize"
                _myOwner.WindowState = FormWindowState.Minimized

            Case "hide"
                _myOwner.ShowInTaskbar = False
                _myOwner.WindowState = FormWindowState.Minimized

            Case "show"
                _myOwner.ShowInTaskbar = True
                _myOwner.WindowState = FormWindowState.Normal
                _myOwner.Visible = True

            Case "exit"
                Windows.Forms.Application.Exit()

            Case "clearlog"
                _myOwner.RemoteClearLog()

            Case "savelog"
                Dim theFileName As String
                'savelog <filepath>
                'savelog
                If cmd.CountParameter = 0 Then
                    theFileName = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop) & "\log.txt"
                ElseIf cmd.CountParameter >= 1 Then
                    ' Double quotes and the characters Chr(132) and Chr(147) are removed from the
                    ' path.
                    theFileName = cmd.Parameter(0).Replace(ControlChars.Quote, "").Replace(Chr(132), "").Replace(Chr(147), "")

                End If
                If BxFileInfo.IsWriteable(theFileName, True) Then
                    _myOwner.RemoteSaveLog(theFileName)
                End If

            Case "savedeviceinfo"
                Dim theFileName As String

                If cmd.CountParameter = 0 Then
                    theFileName = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop) & "\deviceinfo.txt"
                ElseIf cmd.CountParameter >= 1 Then
                    theFileName = cmd.Parameter(0).Replace(ControlChars.Quote, "").Replace(Chr(132), "").Replace(Chr(147), "")
                End If
                If BxFileInfo.IsWriteable(theFileName, True) Then
                    BxUsbDeviceManager.Singleton.SaveDeviceInfoFile(theFileName)
                End If

            Case "savechiplist"
                '/savechiplist SO28 I <filepath>
                Dim theFileName As String
                Dim theFanoutSize As Integer

                ' With exactly two parameters the list goes to chiplist.csv on the desktop. With
                ' more, the third parameter is the path.
                If cmd.CountParameter = 2 Then
                    theFileName = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop) & "\chiplist.csv"
                Else
                    theFileName = cmd.Parameter(2).Replace(ControlChars.Quote, "").Replace(Chr(132), "").Replace(Chr(147), "")
                End If
                If BxFileInfo.IsWriteable(theFileName, True) Then
                    ' The size is counted in units of 65536: "I" gives 65536, "II" gives 131072,
                    ' and a number such as "4" gives 262144.
                    Select Case cmd.Parameter(1).ToUpper
                        Case "I"
                            theFanoutSize = (1 * 65536)
                        Case "II"
                            theFanoutSize = (2 * 65536)
                        Case Else
                            theFanoutSize = CInt(BxValPlus(cmd.Parameter(1))) * 65536
                    End Select
                    Call BxChipListExport.Singleton.SaveChipListFile(cmd.Parameter(0), theFanoutSize, theFileName)
                End If
            Case "mode"
                ' Unknown mode names are ignored without a message.
                Select Case cmd.Parameter(0).ToLower
                    Case "startscreen"
                        _myOwner.ChangeMode(ProgExpressModeEnum.StartScreen, False)
                    Case "program"
                        _myOwner.ChangeMode(ProgExpressModeEnum.ProgramChip, False)
                    Case "copy"
                        _myOwner.ChangeMode(ProgExpressModeEnum.CopyChip, False)
                    Case "read"
                        _myOwner.ChangeMode(ProgExpressModeEnum.ReadChip, False)
                    Case "production"
                        _myOwner.ChangeMode(ProgExpressModeEnum.ProductionMode, False)
                    Case "hexeditor", "editor"
                        _myOwner.ChangeMode(ProgExpressModeEnum.HexEditor, False)
                    Case "options"
                        _myOwner.ChangeMode(ProgExpressModeEnum.SoftwareOptions, False)
                End Select

            Case "poll"
                If (IsSwitchTrue(cmd.Parameter(0))) Then
                    _myPollTimer.Enabled = True
                Else
                    _myPollTimer.Enabled = False
                End If

                ' The interval is at least 1 and changes only when exactly two parameters are
                ' given.
                If cmd.CountParameter = 2 Then
                    _myPollTimer.Interval = Math.Max(CInt(cmd.Parameter(1)), 1)
                End If

            Case "remotefile"
                _remoteFile = cmd.Parameter(0)
                ' The new file is read at once, even if unchanged, and its commands run nested
                ' inside this call.
                CheckRemoteFile(False)

            Case "processstep"
                Dim theStepIndex As Integer

                ' Step numbers are 1-based on the command line and 0-based for SetJobState.
                theStepIndex = CInt(cmd.Parameter(0)) - 1
                Dim newState As Boolean
                ' Any value other than "on" turns the step off.
                If cmd.Parameter(1) = "on" Then
                    newState = True
                Else
                    newState = False
                End If
                _myOwner.SetJobState(_myOwner.ProgExpressMode, theStepIndex, newState)

            Case "autoidentify"
                If cmd.CountParameter = 0 Then
                    _myOwner.AutoIdentifyChip("")
                Else
                    _myOwner.AutoIdentifyChip(cmd.Parameter(0))
                End If

            Case "selectfile"
                _myOwner.SelectFile(cmd.Parameter(0))

            Case "selectchipvariant"
                _myOwner.SetDestinationChipVariantCurrentModeByVal(CInt(BxValPlus(cmd.Parameter(0))), "", False)

            Case "selectprogrammerbyindex"
                _myOwner.SetProgrammerByIndex(CInt(BxValPlus(cmd.Parameter(0))))

            Case "selectprogrammerbyserial"
                _myOwner.SetProgrammerBySerial(cmd.Parameter(0))

            Case "closealldocuments"
                _myOwner.HexEditorCloseAllDocuments()

            Case "msgbox"
                Dim theText As String = ""
                For i As Integer = 0 To cmd.Parameter.Length - 1
                    theText = theText & cmd.Parameter(i) & " "
                Next

                If BxMsgBox.ShowDialog(theText.Trim, MessageBoxButtons.OKCancel, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing) = DialogResult.Cancel Then
                    ' Cancel drops all remaining commands.
                    _commands.Clear()
                End If
            Case "checkprogrammerfirmwareuptodate"
                If Not BxUsbDeviceManager.Singleton.IsProgrammerFirmwareUpToDate Then
                    MsgBox("Programmer with outdated firmware version detected!")
                    ' An outdated programmer stops all remaining commands.
                    _commands.Clear()
                End If
            Case "warnings"
                If IsSwitchTrue(cmd.Parameter(0)) Then
                    BxConstants.ShowWarnings = True
                Else
                    BxConstants.ShowWarnings = False
                End If
            Case "errors"
                If IsSwitchTrue(cmd.Parameter(0)) Then
                    BxConstants.ShowErrors = True
                Else
                    BxConstants.ShowErrors = False
                End If
        End Select
    End Sub

    Private Shared Function IsSwitchTrue(ByVal flagValue As String) As Boolean
        ' Returns True for "on" in any case or for a nonzero number. "off", "0" and any other text
        ' give False.
        Return flagValue = "on" OrElse (IsNumeric(flagValue, False) AndAlso CInt(flagValue) <> 0)
    End Function

    ''' <summary>
    ''' Joins separate arguments into one command line and quotes those that contain spaces. For
    ''' example, "/open" and "C:\a b.hex" become /open "C:\a b.hex". No arguments give "".
    ''' </summary>
    Public Shared Function PrepareArgumentLine(ByVal args As IEnumerable(Of String)) As String
        Dim theArgument As String

        theArgument = ""
        For Each s As String In args
            If s.Contains(" ") Then
                theArgument = theArgument & ControlChars.Quote & s & ControlChars.Quote & " "
            Else
                theArgument = theArgument & s & " "
            End If
        Next
        Return theArgument.Trim
    End Function
End Class
