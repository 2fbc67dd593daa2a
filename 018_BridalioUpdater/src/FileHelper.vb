Public Class FileHelper
    Public Shared Function FileInUse(ByVal sFile As String) As Boolean

        FileInUse = False

        ' A missing file counts as not in use.
        If System.IO.File.Exists(sFile) Then
            Dim hFile As Short = 0
            Try
                'Try open the file...
                hFile = FreeFile()
                ' Exclusive read-write open fails while any other handle is open, and also for
                ' read-only or inaccessible files.
                FileOpen(hFile, sFile, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
                FileClose(hFile)
            Catch

                ' If the file is locked then
                ' an error will occur...
                FileInUse = True
            End Try

        End If

    End Function

    Public Shared Function GetAssociationPathForExtention(ByVal aExtention As String) As String

        Dim result As String = String.Empty

        Dim proc As System.Diagnostics.ProcessStartInfo
        proc = New System.Diagnostics.ProcessStartInfo()
        proc.Arguments = "/c assoc " + aExtention
        proc.FileName = "cmd.exe"
        proc.RedirectStandardOutput = True
        proc.UseShellExecute = False
        proc.CreateNoWindow = True
        Try
            Dim cmd As System.Diagnostics.Process = System.Diagnostics.Process.Start(proc)

            While Not cmd.HasExited
            End While
            ' Output has the form ".txt=txtfile", so the extension needs its dot and the extra
            ' character skips the equals sign.
            Dim assocOutput As String = cmd.StandardOutput.ReadToEnd
            cmd.Dispose()
            Dim tmp = assocOutput.Substring(aExtention.Length + 1)
            tmp = tmp.Trim
            If tmp.Length > 0 Then
                proc.Arguments = "/c ftype " + tmp
                cmd = System.Diagnostics.Process.Start(proc)

                Dim ftypeOutput As String = cmd.StandardOutput.ReadToEnd
                cmd.Dispose()
                result = ftypeOutput.Substring(tmp.Length + 1)
                ' A quoted command such as txtfile="C:\a\b.exe" "%1" yields C:\a\b.exe; unquoted
                ' text stays whole.
                Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(result, "^""([^""]*)"".*")
                If m.Success Then
                    result = m.Groups(1).Value
                End If
            End If

        Catch ex As Exception
            ' Errors are shown and an empty string is returned.
            MsgBox(ex.ToString)
        End Try

        Return result
    End Function


End Class
