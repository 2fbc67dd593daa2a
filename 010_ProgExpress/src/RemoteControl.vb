Imports Bridalio.Hardware
Imports Bridalio.Localizer
Imports Bridalio.Windows.Forms
Imports System.IO

''' <summary>
''' Queues text commands and runs them in order on the main form; the queue, timer and file path are
''' shared by the whole app.
''' </summary>
Public Class RemoteControl

    Shared WithEvents RemoteTimer As Timer
    Shared RemoteCommands As List(Of Command)
    Shared AbortDueStop As Boolean
    Shared RemoteFile As String
    Shared LastWriteTime As DateTime

    Shared Sub New()

        RemoteTimer = New Timer
        RemoteCommands = New List(Of Command)
        ' Default watched file, next to the executable; the "remotefile" command replaces it.
        RemoteFile = AppDomain.CurrentDomain.BaseDirectory & "remote.txt"

    End Sub

    ''' <summary>
    ''' Splits on "/" and queues each non-blank part as one command. With _isParameter the first
    ''' part is skipped. One invalid part clears the whole queue, including commands queued earlier,
    ''' and returns False.
    ''' </summary>
    Friend Shared Function ExecuteCommand(ByVal BxCommand As String, ByVal _isParameter As Boolean, ByVal ContainsMacroParameter As Boolean) As Boolean
        Dim i As Integer
        Dim Command As String = BxCommand
        Dim elem() As String = Command.Split("/"c)
        ' A single command naming something other than a quoted .pep project gets "mode hexeditor"
        ' queued after it. For example, {"", "open "a.bin""} becomes three parts. The check
        ' includes the closing quote.
        If ContainsMacroParameter AndAlso elem.Length = 2 AndAlso Not elem(1).Trim.ToLower.EndsWith(".pep""") Then

            ReDim Preserve elem(2)
            elem(2) = "mode hexeditor"
        End If

        Dim CurCommand As Command

        For i = IIf(_isParameter, 1, 0) To elem.GetUpperBound(0)
            If elem(i).Trim <> "" Then
                CurCommand = New Command(elem(i) & " ")

                If Not CurCommand.CheckValid Then
                    BxMsgBox.ShowDialog("Remote command error: """ & elem(i) & """")
                    RemoteCommands.Clear()
                    Return False
                End If

                ' Parts that pass CheckValid but have no command name are dropped, not queued.
                If CurCommand.Command <> "" Then
                    RemoteCommands.Add(CurCommand)
                End If

            End If

        Next

        Return True


    End Function


    Friend Function CountCommands() As Integer
        Return RemoteCommands.Count
    End Function

    Private Shared Sub RemoteTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoteTimer.Tick
        LoadFromRemoteFile(True)
    End Sub

    Private Shared Sub LoadFromRemoteFile(ByVal CheckLastWriteTime As Boolean)
        Dim r As StreamReader
        Dim FInfo As New IO.FileInfo(RemoteFile)


        If FInfo.Exists Then

            ' When polling, the file is read again only after its write time changes. Loading
            ' without the check still records the time, so the next tick skips the same content.
            If CheckLastWriteTime AndAlso FInfo.LastWriteTime = LastWriteTime Then Exit Sub
            r = New StreamReader(FInfo.FullName)
            LastWriteTime = FInfo.LastWriteTime

            ' Reading stops at the first invalid line; the queue was already cleared by
            ' ExecuteCommand.
            Try
                Do Until r.EndOfStream
                    If Not ExecuteCommand(r.ReadLine, False, False) Then
                        Exit Do
                    End If
                Loop
            Finally
                r.Close()
            End Try

            StartRemoteCommands()
        End If
    End Sub

    ''' <summary>
    ''' Clears the pause set by "run" and continues with the commands still queued.
    ''' </summary>
    Friend Shared Sub StopRemoteCommands(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AbortDueStop = False
        StartRemoteCommands()
    End Sub
    ''' <summary>
    ''' True only if the next queued command is exactly "hide". This comparison is case-sensitive,
    ''' unlike StartCommand.
    ''' </summary>
    Friend Shared Function HideMainApp() As Boolean
        If RemoteCommands.Count = 0 Then Return False
        If RemoteCommands(0).Command = "hide" Then Return True
        Return False
    End Function

    Friend Shared Sub StartRemoteCommands()
        Dim cmd As Command

        While RemoteCommands.Count > 0

            ' Set by "run", so the commands after a script wait until StopRemoteCommands.
            If AbortDueStop Then Exit Sub

            Application.DoEvents()

            ' DoEvents can run handlers that change the queue, so the count is checked again.
            If RemoteCommands.Count > 0 Then

                cmd = RemoteCommands(0)
                ' The command is removed before it runs, so a clear or new queueing inside
                ' StartCommand cannot run it twice.
                RemoteCommands.RemoveAt(0)

                StartCommand(cmd)
            End If
        End While

    End Sub

    Private Shared Sub StartCommand(ByVal Command As Command)
        Dim i As Integer
        Dim f As FileInfo


        Select Case Command.Command.ToLower
            Case "open", "edit"

                f = New FileInfo(Command.Parameter(0))
                If f.Exists Then

                    If Command.Parameter(0).ToLower.EndsWith(".pep") Then
                        My.Forms.MainForm.LoadProjectFile(Command.Parameter(0), True)
                        LastUsed.LastUsedProjects.GetInstance.SetIntoLastUsed(Command.Parameter(0))
                    Else
                        My.Forms.MainForm.OpenHexOrTextFile(Command.Parameter(0), 0, False)
                        LastUsed.LastUsedFiles.GetInstance.SetIntoLastUsed(Command.Parameter(0))
                    End If

                Else
                    BxMsgBox.ShowDialog(String.Format(StringProvider.Strings.Files.Messages.FileXNotFound, Command.Parameter(0)))
                End If

            Case "run"
                If Command.CountParameter = 0 Then
                    i = 1
                Else
                    ' Val reads the leading number and the minimum is 1: "run 0" gives 1, "run 3x"
                    ' gives 3.
                    i = Math.Max(1, CInt(Val(Command.Parameter(0))))
                End If

                ' Scripts run only in chip modes; the queue pauses just before the script starts.
                If My.Forms.MainForm.ProgExpressMode <> ProgExpressModeEnum.SoftwareOptions And My.Forms.MainForm.ProgExpressMode <> ProgExpressModeEnum.StartScreen And My.Forms.MainForm.ProgExpressMode <> ProgExpressModeEnum.NotSpecified Then
                    AbortDueStop = True
                    My.Forms.MainForm.RunScript(i)
                End If

            Case "minimize"
                My.Forms.MainForm.WindowState = FormWindowState.Minimized
            Case "hide"
                My.Forms.MainForm.Visible = False
            Case "show"
                My.Forms.MainForm.WindowState = FormWindowState.Normal
                My.Forms.MainForm.Visible = True
            Case "exit"
                Application.Exit()

            Case "clearlog"
                My.Forms.MainForm.ClearLogging()
            Case "savelog"
                If Command.CountParameter = 0 Then
                    My.Forms.MainForm.SaveLogging(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\log.txt")
                Else
                    My.Forms.MainForm.SaveLogging(Command.Parameter(0))
                End If
            Case "savedeviceinfo"
                If Command.CountParameter = 0 Then
                    BxUsbDeviceManager.Singleton.SaveDeviceInfoFile(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\deviceinfo.txt")
                Else
                    BxUsbDeviceManager.Singleton.SaveDeviceInfoFile(Command.Parameter(0))
                End If

            Case "mode"
                Select Case Command.Parameter(0).ToLower
                    Case "startscreen"
                        My.Forms.MainForm.ProgExpressModeSetter(ProgExpressModeEnum.StartScreen, False)
                    Case "program"
                        My.Forms.MainForm.ProgExpressModeSetter(ProgExpressModeEnum.ProgramChip, False)
                    Case "copy"
                        My.Forms.MainForm.ProgExpressModeSetter(ProgExpressModeEnum.CopyChip, False)
                    Case "read"
                        My.Forms.MainForm.ProgExpressModeSetter(ProgExpressModeEnum.ReadChip, False)
                    Case "production"
                        My.Forms.MainForm.ProgExpressModeSetter(ProgExpressModeEnum.ProductionMode, False)
                    Case "hexeditor", "editor"
                        My.Forms.MainForm.ProgExpressModeSetter(ProgExpressModeEnum.HexEditor, False)
                    Case "options"
                        My.Forms.MainForm.ProgExpressModeSetter(ProgExpressModeEnum.SoftwareOptions, False)
                End Select

            Case "poll"

                ' Any value other than exactly "on" turns polling off.
                If Command.Parameter(0) = "on" Then
                    RemoteTimer.Enabled = True

                Else
                    RemoteTimer.Enabled = False
                End If

                If Command.CountParameter = 2 Then

                    ' The timer interval is in milliseconds and is at least 1.
                    RemoteTimer.Interval = Math.Max(CInt(Command.Parameter(1)), 1)
                End If

            Case "remotefile"
                RemoteFile = Command.Parameter(0)
                LoadFromRemoteFile(False)

            Case "processstep"
                ' Steps are 1-based in commands and 0-based here: "processstep 2 on" selects index
                ' 1.
                Dim stepIndex As Integer = CInt(Command.Parameter(0)) - 1
                Dim Selected As Boolean

                Selected = Command.Parameter(1) = "on"

                My.Forms.MainForm.SetProcessState(My.Forms.MainForm.ProgExpressMode, stepIndex, Selected)

            Case "autoidentify"
                If Command.CountParameter = 0 Then
                    My.Forms.MainForm.AutoIdentifyChips("")
                Else
                    My.Forms.MainForm.AutoIdentifyChips(Command.Parameter(0))
                End If

            Case "selectfile"
                My.Forms.MainForm.SelectFileLoadConfig(Command.Parameter(0))

            Case "closealldocuments"
                My.Forms.MainForm.CloseDocumente()

            Case "msgbox"
                Dim res As DialogResult
                Dim ms As String = ""
                For i = 0 To Command.Parameter.Length - 1
                    ms &= Command.Parameter(i) & " "
                Next
                res = BxMsgBox.ShowDialog(ms.Trim, MessageBoxButtons.OKCancel, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
                ' Cancel drops every command still queued.
                If res = DialogResult.Cancel Then RemoteCommands.Clear()

        End Select


    End Sub

End Class
