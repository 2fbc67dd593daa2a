Imports System.Text
Imports System.IO
Imports System.Threading
Imports Bridalio.Shared
Imports Bridalio.Progstudio
Imports TD.SandBar
Imports TD.SandDock
Imports Bridalio.Localizer

Namespace ToolLauncher
''' <summary>
''' A menu entry that starts one configured external tool. Its settings round-trip through Serialize
''' and the single-string constructor.
''' </summary>
Friend Class ExternalToolMenuItem
    Inherits MenuButtonItem

    Public ExecutablePath As String
    Public Arguments As String
    Public WorkingDirectory As String
    Public CaptureOutput As Boolean
    Public SaveBeforeRun As Boolean
    Public PromptForArguments As Boolean
    Public BackgroundJob As Boolean

    ''' <summary>
    ''' Writes the eight fields in the order the single-string constructor reads them back: ar(0) to
    ''' ar(7). Booleans come out as "True" or "False", which CBool reads back.
    ''' </summary>
    Public Function Serialize() As String
        Dim sb As New StringBuilder
        sb.Append(Me.Text)
        sb.Append(StringTable.StringTable.GetString(18284))
        sb.Append(ExecutablePath)
        sb.Append(StringTable.StringTable.GetString(18290))
        sb.Append(Arguments)
        sb.Append(StringTable.StringTable.GetString(18296))
        sb.Append(WorkingDirectory)
        sb.Append(StringTable.StringTable.GetString(18302))
        sb.Append(CaptureOutput)
        sb.Append(StringTable.StringTable.GetString(18308))
        sb.Append(SaveBeforeRun)
        sb.Append(StringTable.StringTable.GetString(18314))
        sb.Append(PromptForArguments)
        sb.Append(StringTable.StringTable.GetString(18320))
        sb.Append(BackgroundJob)
        Return sb.ToString
    End Function

    Private Sub Initialize(ByVal parent As BxProgStudio, _
            ByVal s As String, ByVal c As String, ByVal a As String, ByVal p As String, ByVal so As Boolean, ByVal sb As Boolean, ByVal pr As Boolean, ByVal bg As Boolean)
        Me.studio = parent
        Me.Text = s
        ExecutablePath = c
        Arguments = a
        WorkingDirectory = p
        CaptureOutput = so
        SaveBeforeRun = sb
        PromptForArguments = pr
        BackgroundJob = bg
        ' Both constructors call Initialize exactly once, so each item gets a single Activate
        ' handler.
        AddHandler Me.Activate, AddressOf OnActivate
    End Sub

    Public Sub New(ByVal parent As BxProgStudio, ByVal l As String)
        MyBase.New()
        ExecutablePath = String.Empty
        Arguments = String.Empty
        WorkingDirectory = String.Empty
        Dim ar() As String = Split(l, StringTable.StringTable.GetString(18326))
        ' Any count other than eight gives a blank item. A text field that contains the separator
        ' changes the count. CBool throws on text it cannot read as a Boolean.
        If ar.Length <> 8 Then
            Initialize(parent, String.Empty, String.Empty, String.Empty, String.Empty, False, False, False, False)
        Else
            Initialize(parent, ar(0), ar(1), ar(2), ar(3), CBool(ar(4)), CBool(ar(5)), CBool(ar(6)), CBool(ar(7)))
        End If
    End Sub

    Public Sub New(ByVal parent As BxProgStudio, _
            ByVal s As String, ByVal c As String, ByVal a As String, ByVal p As String, ByVal so As Boolean, ByVal sb As Boolean, ByVal pr As Boolean, ByVal bg As Boolean)
        MyBase.New()
        ExecutablePath = String.Empty
        Arguments = String.Empty
        WorkingDirectory = String.Empty
        Initialize(parent, s, c, a, p, so, sb, pr, bg)
    End Sub

    Public Overrides Function ToString() As String
        Return Me.Text
    End Function

    ''' <summary>
    ''' Placeholders for which there is no active editor, system or project are replaced by empty
    ''' text rather than left in place.
    ''' </summary>
    Public Shared Function ExpandMacros(ByVal parent As BxProgStudio, ByVal s As String) As String
        Try
            Dim editorfile As String = String.Empty
            Dim editorpath As String = String.Empty
            Dim editorfilename As String = String.Empty
            Dim editorextension As String = String.Empty
            Dim editorline As String = String.Empty
            Dim editorcolumn As String = String.Empty
            Dim editorword As String = String.Empty
            Dim editor As IEditor = parent.EditorInfo.ActiveEditor
            If editor IsNot Nothing Then
                editorfile = editor.FileName
                editorpath = IO.Path.GetDirectoryName(editorfile)
                editorfilename = IO.Path.GetFileNameWithoutExtension(editorfile)
                editorextension = IO.Path.GetExtension(editorfile)
                editorline = editor.Line.ToString
                editorcolumn = editor.Column.ToString
                editorword = editor.Text
            End If
            ' The replacements run in sequence, so text inserted by an earlier one is searched
            ' again by the later ones.
            s = s.Replace(StringTable.StringTable.GetString(18332), editorfile)
            s = s.Replace(StringTable.StringTable.GetString(18358), editorpath)
            s = s.Replace(StringTable.StringTable.GetString(18382), editorfilename)
            s = s.Replace(StringTable.StringTable.GetString(18416), editorextension)
            s = s.Replace(StringTable.StringTable.GetString(18440), editorline)
            s = s.Replace(StringTable.StringTable.GetString(18464), editorcolumn)
            s = s.Replace(StringTable.StringTable.GetString(18486), editorword)

            Dim systemfile As String = String.Empty
            Dim systempath As String = String.Empty
            Dim systemfilename As String = String.Empty
            Dim systemextension As String = String.Empty
            Dim systemdir As String = String.Empty
            Dim systemname As String = String.Empty
            Dim sys As Systemnode = parent.Projectmanager1.ActiveSystem

            If sys IsNot Nothing Then
                ' The output file sits in the Out folder and is named after the system. Path, name
                ' and extension are then taken from that combined path.
                systemfile = IO.Path.Combine(sys.Out.FileSystemPath, sys.Name & StringTable.StringTable.GetString(18510))
                systempath = IO.Path.GetDirectoryName(systemfile)
                systemfilename = IO.Path.GetFileNameWithoutExtension(systemfile)
                systemextension = IO.Path.GetExtension(systemfile)
                ' systemdir is the system's own folder. systempath is its output folder.
                systemdir = sys.FileSystemPath
                systemname = sys.Text
            End If

            s = s.Replace(StringTable.StringTable.GetString(18522), systemfile)
            s = s.Replace(StringTable.StringTable.GetString(18552), systempath)
            s = s.Replace(StringTable.StringTable.GetString(18580), systemfilename)
            s = s.Replace(StringTable.StringTable.GetString(18610), systemextension)
            s = s.Replace(StringTable.StringTable.GetString(18638), systemdir)
            s = s.Replace(StringTable.StringTable.GetString(18660), systemname)

            Dim projectdir As String = String.Empty
            Dim projectname As String = String.Empty
            Dim pro As Projectnode = parent.Projectmanager1.Project

            If pro IsNot Nothing Then
                projectdir = pro.FileSystemPath
                projectname = pro.Name
            End If

            s = s.Replace(StringTable.StringTable.GetString(18684), projectdir)
            s = s.Replace(StringTable.StringTable.GetString(18708), projectname)

        Catch ex As Exception
            ' Any exception, for example from a path call on a bad file name, empties the whole
            ' result instead of returning partial text.
            s = String.Empty
        End Try

        Return s
    End Function

    Private Sub OnActivate(ByVal sender As Object, ByVal e As EventArgs)

        If Me.studio Is Nothing Then
            MsgBox(StringTable.StringTable.GetString(18734), MsgBoxStyle.Critical, StringTable.StringTable.GetString(19014))
        Else
            Try
                Dim cmd As String = Arguments
                ' The dialog shows the raw text, and macros are expanded only afterwards. Cancel
                ' ends here without starting the tool.
                If PromptForArguments Then
                    Using p As New PromtForArgumentsDialog(studio, ExecutablePath, cmd)
                        p.Owner = studio
                        If p.ShowDialog = Windows.Forms.DialogResult.OK Then
                            cmd = p.ArgumentTextBox.Text
                        Else
                            Exit Sub
                        End If
                    End Using
                End If

                ' The tool reads the files from disk, so the editors' unsaved changes go there first.
                If SaveBeforeRun Then
                    studio.CommandManager.GetCommand(PsCommands.SaveAll).Execute()
                End If

                ' Only the arguments and working directory are expanded. ExecutablePath is used as
                ' stored.
                Dim psi As New ProcessStartInfo(ExecutablePath, ExpandMacros(studio, cmd))
                psi.WorkingDirectory = ExpandMacros(studio, WorkingDirectory)
                psi.ErrorDialog = True

                If CaptureOutput Then

                    ' Redirecting output requires UseShellExecute to be False.
                    psi.RedirectStandardOutput = True
                    psi.UseShellExecute = False
                    psi.CreateNoWindow = True
                    Dim p As Process = Process.Start(psi)
                    If BackgroundJob Then
                        ' A background job is read on a worker thread, so the IDE stays usable.
                        Dim reader As New Thread(AddressOf ReadCapturedOutput)
                        reader.IsBackground = True
                        reader.Start(p)
                    Else
                        ' Any other job holds the IDE until the tool ends.
                        ShowCapturedOutput(ReadToExit(p))
                    End If

                Else
                    ' Without capture the tool is started and not waited for.
                    Using started As Process = Process.Start(psi)
                    End Using
                End If
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.Critical, My.Application.Info.ProductName)
            End Try
        End If
    End Sub

    Private Function ReadToExit(ByVal p As Process) As String
        Using p
            ' ReadToEnd waits until the tool closes its standard output.
            Dim text As String = p.StandardOutput.ReadToEnd
            p.WaitForExit()
            Return text
        End Using
    End Function

    Private Sub ReadCapturedOutput(ByVal state As Object)
        Try
            Dim text As String = ReadToExit(DirectCast(state, Process))
            studio.BeginInvoke(New Action(Of String)(AddressOf ShowCapturedOutput), text)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, My.Application.Info.ProductName)
        End Try
    End Sub

    Private Sub ShowCapturedOutput(ByVal text As String)
        ' The output window opens only after the process has exited.
        Me.studio.WindowOutput.Open(WindowOpenMethod.OnScreenActivate)
        studio.OutputList.AddText(text)
    End Sub

    Private studio As BxProgStudio
End Class
End Namespace
