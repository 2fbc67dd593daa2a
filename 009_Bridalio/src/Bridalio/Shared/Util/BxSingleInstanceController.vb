Imports System.IO
Imports System.Text.RegularExpressions

Namespace Bridalio.Shared.Util
    ''' <summary>
    ''' The first instance holds a lock file holding its process ID and name. Later instances drop
    ''' ".args" files into the same folder, and the first instance's watcher turns them into
    ''' ArgumentsReceived events.
    ''' </summary>
    Public Class BxSingleInstanceController
        Implements IDisposable

        Public Event ArgumentsReceived As EventHandler(Of BxStringCollectionEventArgs)

        Private ReadOnly _manufacturerDir As String
        Private ReadOnly _applicationDataDir As String
        Private ReadOnly _lockFilePath As String
        Private WithEvents _w As IO.FileSystemWatcher
        Private _isFirstInstance As Boolean = False
        Private _isInitialized As Boolean = False
        Private _lockProcessId As Integer
        Private _lockProcessName As String

        Private Sub EnsureDirectoriesExists()
            If Not Directory.Exists(_applicationDataDir) Then
                If Not Directory.Exists(_manufacturerDir) Then
                    Directory.CreateDirectory(_manufacturerDir)
                End If

                Directory.CreateDirectory(_applicationDataDir)
            End If
        End Sub

        Private Sub SetupArgumentsIPC()
            ' Leftover argument files are removed so arguments from an earlier session are not
            ' delivered again.
            Dim files As String() = Directory.GetFiles(_applicationDataDir, "*.args")
            For Each argsFile As String In files
                File.Delete(argsFile)
            Next

            _w = New FileSystemWatcher(_applicationDataDir)
            _w.Path = _applicationDataDir
            _w.NotifyFilter = NotifyFilters.CreationTime Or NotifyFilters.DirectoryName Or NotifyFilters.FileName Or NotifyFilters.LastAccess Or NotifyFilters.LastWrite Or NotifyFilters.Size
            _w.EnableRaisingEvents = True
        End Sub

        ''' <summary>
        ''' All files live under ApplicationData\CompanyName\ProductName, taken from
        ''' My.Application.Info.
        ''' </summary>
        Public Sub New(Optional lockName As String = "instance.lock")
            Dim appData As String = Global.System.Environment.GetFolderPath(Global.System.Environment.SpecialFolder.ApplicationData)
            _manufacturerDir = Path.Combine(appData, My.Application.Info.CompanyName)
            _applicationDataDir = Path.Combine(Me._manufacturerDir, My.Application.Info.ProductName)
            _lockFilePath = Path.Combine(Me._applicationDataDir, lockName)
            EnsureDirectoriesExists()
        End Sub

        Private Sub CreateLockFile()
            If File.Exists(_lockFilePath) Then
                File.Delete(_lockFilePath)
            End If
            Dim p As Process = Process.GetCurrentProcess()
            ' The format, e.g. "ID=1234:ProcessName=app", must stay in step with the pattern in
            ' ReadMetadataFromLockfile.
            Dim strMetadata As String = "ID=" & p.Id & ":ProcessName=" & p.ProcessName
            File.WriteAllText(_lockFilePath, strMetadata)
        End Sub

        Private Function ReadMetadataFromLockfile() As Boolean
            Dim metadata As String = File.ReadAllText(_lockFilePath)
            Dim metadataMatch As Match = Regex.Match(metadata, "ID=(?<id>\d+):ProcessName=(?<name>.*)")
            If metadataMatch.Success Then
                _lockProcessId = Integer.Parse(metadataMatch.Groups("id").Value)
                _lockProcessName = metadataMatch.Groups("name").Value
            Else
                ' Lockdatei ungültig, also löschen wir einfach alle vorhanden .args-Dateien
                _lockProcessId = -1
                _lockProcessName = "INVALID"
            End If
            Return metadataMatch.Success
        End Function

        Private Function LockProcessExists() As Boolean
            Dim exists As Boolean = False
            Try
                Dim p As Process = Process.GetProcessById(_lockProcessId)
                If p IsNot Nothing Then
                    ' A live process named "mono-sgen" is also accepted as the lock holder.
                    If p.ProcessName = _lockProcessName OrElse p.ProcessName = "mono-sgen" Then
                        exists = True
                    End If
                End If
            Catch ex As Exception
                ' Sollte kein Prozess mit der ID existieren oder schlimmeres.
                exists = False
            End Try
            Return exists
        End Function

        ''' <summary>
        ''' The result is computed once and cached. A lock file that cannot be parsed, or whose
        ''' process is gone or has another name, is taken over.
        ''' </summary>
        Public Function IsFirstInstance() As Boolean
            If _isInitialized Then
                Return _isFirstInstance
            End If

            Dim bIsFirstInstance As Boolean

            If Not File.Exists(_lockFilePath) Then
                CreateLockFile()
                SetupArgumentsIPC()
                bIsFirstInstance = True
            Else
                If ReadMetadataFromLockfile() AndAlso LockProcessExists() Then
                    bIsFirstInstance = False
                Else
                    CreateLockFile()
                    SetupArgumentsIPC()
                    bIsFirstInstance = True
                End If
            End If
            _isFirstInstance = bIsFirstInstance
            _isInitialized = True
            Return bIsFirstInstance
        End Function

        ''' <summary>
        ''' Übergibt die Argumente Delta an die First Instance.
        ''' </summary>
        ''' <param name="args"></param>
        Public Sub SendArgumentsToRunningInstance(args As IList(Of String))
            Try
                Dim strParameters As String = ""
                ' Each argument is followed by a line feed, so arguments must not contain one. An
                ' empty list writes no file.
                If args.Count > 0 Then
                    For Each argument As String In args
                        strParameters &= argument & vbLf
                    Next

                    ' Data is written under ".temp" and then renamed. The watcher only reacts to
                    ' ".args", so it never reads a half-written file.
                    Dim sTempFilePath As String = System.IO.Path.Combine(Me._applicationDataDir, String.Format("{0:yyyyMMdd-hhmmssfff}.temp", Now))
                    Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(strParameters)
                    Using stream As New FileStream(sTempFilePath, FileMode.Append, FileAccess.Write, FileShare.Read)
                        stream.Write(data, 0, data.Length)
                    End Using
                    IO.File.Move(sTempFilePath, Path.ChangeExtension(sTempFilePath, ".args"))
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

        Private _disposedValue As Boolean

        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not _disposedValue Then
                If disposing Then
                    If _isInitialized Then
                        ' Only the first instance owns the lock file, so only it deletes it.
                        If IsFirstInstance() Then
                            File.Delete(_lockFilePath)
                            If _w IsNot Nothing Then
                                _w.EnableRaisingEvents = False
                                _w.Dispose()
                            End If
                        End If
                    End If
                End If
                _disposedValue = True
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(disposing:=True)
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>
        ''' Watcher events arrive on a thread-pool thread, so ArgumentsReceived handlers must
        ''' marshal to the UI themselves.
        ''' </summary>
        Private Sub _w_Created(sender As Object, e As FileSystemEventArgs) Handles _w.Created
            If (e.FullPath.EndsWith(".args")) Then
                LoadAndProcessArguments(e.FullPath)
            End If
        End Sub

        Private Sub _w_Changed(sender As Object, e As FileSystemEventArgs) Handles _w.Changed
        End Sub

        Private Sub _w_Renamed(sender As Object, e As RenamedEventArgs) Handles _w.Renamed
            If e.FullPath.EndsWith(".args") Then
                LoadAndProcessArguments(e.FullPath)
            End If
        End Sub

        Private Sub LoadAndProcessArguments(filePath As String)
            Dim counterRetry As Integer = 0
            Dim loadSuccess As Boolean = False
            Dim arguments As String() = Nothing

            ' The short pause and up to six read attempts cover the writer still holding the file.
            ' If every attempt fails, no event is raised.
            Threading.Thread.Sleep(10)
            Do
                Try
                    Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                        ' An empty file counts as loaded but raises no event.
                        If fs.Length > 0 Then
                            Dim data As Byte() = New Byte(CInt(Math.Max(fs.Length - 1, 0))) {}
                            fs.Read(data, 0, data.Length)

                            ' The last byte is the trailing line feed and is skipped. For "a\nb\n"
                            ' (4 bytes), "a\nb" is decoded and split into {"a", "b"}.
                            Dim fullArgument As String = System.Text.Encoding.UTF8.GetString(data, 0, data.Length - 1)
                            arguments = Split(fullArgument, vbLf)
                        End If
                    End Using

                    loadSuccess = True
                Catch ex As Exception
                    counterRetry += 1
                End Try
            Loop While Not (loadSuccess) AndAlso (counterRetry <= 5)

            If arguments IsNot Nothing Then
                RaiseEvent ArgumentsReceived(Me, New BxStringCollectionEventArgs(arguments))
            End If
        End Sub
    End Class
End Namespace
