#Region "Imports Statements"

Imports System.IO
Imports System.Text.RegularExpressions
Imports Bridalio.Compiler
Imports Bridalio.Shared.CALTAVEX
Imports System.Environment
Imports Bridalio.Software

#End Region

Namespace Bridalio.Progstudio
    ''' <summary>
    ''' Builds the active system's C sources with sdcc, links them and moves the results into the
    ''' Out folder. All build state is Shared and lives in one instance.
    ''' </summary>
    Public Class BuildSDCCSystem
        Inherits BxAbstractProgStudioCommand

#Region "Factory"

        ''' <summary>
        ''' Only the first call uses ide to create the instance. Later calls return that same
        ''' instance and ignore their argument.
        ''' </summary>
        Public Shared Function GetCommand(ByVal ide As BxProgStudio) As BuildSDCCSystem
            If instance Is Nothing Then
                instance = New BuildSDCCSystem(ide)
            End If

            Return instance
        End Function

#End Region

#Region "Shared Variables"

        Private Shared instance As BuildSDCCSystem

        Private Shared compilerPath As String 'Enthält nach dem Suchen den SDCC Ordner
        ''' <summary>The variable whose folders are searched for sdcc.</summary>
        Private Const Path_SDCC As String = "PATH"
        ''' <summary>The program file of sdcc: sdcc.exe on Windows, sdcc elsewhere.</summary>
        Private Shared ReadOnly SdccProgram As String = If(Path.DirectorySeparatorChar = "\"c, "sdcc.exe", "sdcc")

        Private Shared outputBasePath As String
        Private Shared linkInputs As List(Of String)

        Private Shared compilationRan As Boolean

        Public ReadOnly Property BuildSuccess As Boolean
            Get
                Return buildSucceeded
            End Get
        End Property
        Private Shared buildSucceeded As Boolean

        Private Shared projectDirectory As String
        Private Shared currentSystem As Systemnode

#End Region

#Region "Shared Helper Functions"

#Region "SuchenSDCC"
        ''' <summary>
        ''' Searches the process-level variable first, then the user-level one, for the first entry
        ''' ending in "sdcc\bin\". The match is case-sensitive and the trailing backslash is
        ''' required, because "sdcc.exe" is appended to compilerPath directly.
        ''' </summary>
        Private Function FindSdcc() As Boolean
            'Finde SDCC
            Dim pathVariable As String = System.Environment.GetEnvironmentVariable(Path_SDCC) 'Env variable holen

            Dim index As Int32
            Dim found As Boolean
            Dim userPathVariable As String = System.Environment.GetEnvironmentVariable(Path_SDCC, EnvironmentVariableTarget.User)
            If Not String.IsNullOrEmpty(pathVariable) Then
                Dim entries() As String
                ' A limit of -1 keeps empty entries. They never match.
                entries = Split(pathVariable, ";", -1)

                While found = False AndAlso index < entries.Length
                    If entries(index).EndsWith("sdcc\bin\") = True Then
                        compilerPath = entries(index)
                        found = True
                    End If
                    index += 1
                End While
            End If

            If found = False Then
                If Not String.IsNullOrEmpty(userPathVariable) Then
                    ' The first loop left index past its array, so it is reset before the
                    ' user-level search.
                    index = 0
                    Dim entries() As String
                    entries = Split(userPathVariable, ";", -1)

                    While found = False AndAlso index < entries.Length
                        If entries(index).EndsWith("sdcc\bin\") = True Then
                            compilerPath = entries(index)

                            found = True
                        End If
                        index += 1
                    End While
                End If
            End If

            ' Elsewhere PATH holds the folders separated by Path.PathSeparator, and sdcc is the
            ' program file in one of them (Debian installs /usr/bin/sdcc).
            If Not found AndAlso Path.DirectorySeparatorChar <> "\"c AndAlso Not String.IsNullOrEmpty(pathVariable) Then
                For Each entry As String In pathVariable.Split(Path.PathSeparator)
                    If Not found AndAlso entry.Length > 0 AndAlso File.Exists(Path.Combine(entry, SdccProgram)) Then compilerPath = entry.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar : found = True
                Next
            End If
            Return found
        End Function
#End Region

#End Region

#Region "Building"

        Private Sub CopyBuildOutputs()
            ' A relative path is resolved against the Src folder. An absolute path comes back from
            ' Path.Combine unchanged.
            outputBasePath = Path.Combine(projectDirectory, outputBasePath)

            Dim hexTarget As String 'ziel intel
            Dim rstTarget As String 'ziel asm file
            Dim lstTarget As String
            Dim symTarget As String
            Dim hexSource As String 'sdcc ihx
            Dim rstSource As String 'sdcc rst
            Dim symSource As String 'sdcc sym
            Dim lstSource As String 'sdcc lst

            'Die rst sdcf src cdb dinger immer auch woanders hinhauen

            'Erstelle die savedandoldFiles
            'Kopiere WUIN File an Fileystem path
            hexSource = Path.ChangeExtension(outputBasePath, ".ihx")
            ' All four sources share the main file's base name and folder, so only the extension
            ' differs.
            rstSource = Path.ChangeExtension(outputBasePath, ".rst")
            lstSource = Path.ChangeExtension(outputBasePath, ".lst")
            symSource = Path.ChangeExtension(outputBasePath, ".sym")

            Dim outFolder As String = ProgStudio.Projectmanager1.ActiveSystem.Out.FileSystemPath 'Zielordner holen

            hexTarget = Path.Combine(outFolder, Path.GetFileName(hexSource))
            ' The hex target keeps that base name but takes the configured Intel hex extension.
            hexTarget = Path.ChangeExtension(hexTarget, Settings.ProgStudio.Assembler.IntelHexExtention)
            rstTarget = Path.Combine(outFolder, Path.GetFileName(rstSource))
            lstTarget = Path.Combine(outFolder, Path.GetFileName(lstSource))
            symTarget = Path.Combine(outFolder, Path.GetFileName(symSource))


            If File.Exists(hexSource) Then
                ' File.Move throws if the target exists, so the old target is deleted first.
                ' Deleting a missing file does nothing.
                File.Delete(hexTarget)
                File.Move(hexSource, hexTarget)
                'Lösche haltiges file vom out
                Dim foundfiles() As FileNode = ProgStudio.Projectmanager1.ActiveSystem.Out.GetFiles
                ' The stale tree node for the target is removed before the file is added again, so
                ' Out lists it once. The path comparison is exact and case-sensitive.
                For Each file As FileNode In foundfiles
                    If file.FileSystemPath.Equals(hexTarget) Then
                        file.Remove()
                    End If
                Next

                ProgStudio.Projectmanager1.AddNewFile(ProgStudio.Projectmanager1.ActiveSystem.Out, hexTarget)


                ' ### Overwrites

                If currentSystem.Config.OverwritesEnabled Then
                    ' Each CRLF line has the form "address|value|value...". The values go to
                    ' consecutive bytes starting at the address. For example, a line with two
                    ' values writes address A and A+1.
                    Dim overwrites As String() = Split(currentSystem.Config.CodeSegementOverwrites, vbCrLf)

                    Dim data() As Byte
                    ReDim data(1)
                    Bridalio.Shared.CALTAVEX.BxFileIO.LoadFile(hexTarget, Bridalio.Shared.HexFileFormat.Intel, data, 0, False, -1, -1, 0)

                    ' A MemoryStream over an existing array cannot grow. The position check below
                    ' keeps writes from running past the image end.
                    Dim stream As New MemoryStream(data)

                    Dim overflow As Boolean = False
                    Try
                        For Each segment As String In overwrites
                            Dim parts As String() = Split(segment, "|")
                            ' Split always returns at least one element, so this test always
                            ' passes. A line with no "|" seeks but writes nothing.
                            If parts.Length > 0 Then

                                Dim address As Integer
                                Dim converted As Boolean
                                address = Bridalio.Shared.Formating.ConvertToDecimal(parts(0), converted)

                                ' A negative address makes Seek throw. The Catch then skips all
                                ' remaining lines, but earlier writes stay in the array.
                                stream.Seek(address, SeekOrigin.Begin)


                                ' und overwriten
                                Dim value As Int32

                                For Cnt As Integer = 1 To parts.Length - 1

                                    ' Bytes past the image end are skipped rather than written.
                                    ' One message is shown after all lines have been processed.
                                    If stream.Position >= data.Length Then
                                        overflow = True
                                    Else
                                        value = Bridalio.Shared.Formating.ConvertToDecimal(parts(Cnt), converted)
                                        ' Only the low 8 bits are kept, so 0x1FF is written as
                                        ' 0xFF.
                                        stream.WriteByte(value And &HFF)
                                    End If

                                Next

                            End If

                        Next
                    Catch ex As Exception
                        MsgBox("" & ex.ToString, MsgBoxStyle.Critical, My.Application.Info.ProductName)
                    End Try


                    If overflow Then MsgBox("Overwriting into nowhere aborted after memory end !", MsgBoxStyle.Critical, My.Application.Info.ProductName)


                    ' The stream cannot grow, so this array has the same length as the loaded
                    ' image.
                    data = stream.ToArray


                    'Save File
                    File.Delete(hexTarget)
                    Bridalio.Shared.CALTAVEX.BxFileIO.SaveFile(hexTarget, Bridalio.Shared.HexFileFormat.Intel, data, -1, 32)
                End If
            End If

            'mal das RST MAL KopierFile 
            If File.Exists(rstSource) Then
                ' The same delete-then-move applies to rst, lst and sym. A missing source file is
                ' skipped silently.
                File.Delete(rstTarget)
                File.Move(rstSource, rstTarget)
            End If

            If File.Exists(lstSource) Then
                File.Delete(lstTarget)
                File.Move(lstSource, lstTarget)
            End If

            'mal das symbol MAL KopierFile
            If File.Exists(symSource) Then
                File.Delete(symTarget)
                File.Move(symSource, symTarget)
            End If
        End Sub


        ''' <summary>
        ''' Walks the tree depth-first in node order and skips non-project files and folders. A
        ''' failed file does not stop the walk: later files still compile while buildSucceeded stays
        ''' False.
        ''' </summary>
        Private Sub BuildFolder(ByVal folder As Foldernode, ByVal output As OutputList)
            If folder Is Nothing Then
                Throw New ArgumentNullException("folder")
            End If

            Dim fileNode As FileNode
            Dim subFolder As Foldernode
            For Each node As TreeNode In folder.Nodes
                fileNode = TryCast(node, FileNode)
                If fileNode IsNot Nothing AndAlso Not fileNode.IsNonProjectFile Then
                    BuildFile(fileNode, output)
                Else
                    subFolder = TryCast(node, Foldernode)
                    If subFolder IsNot Nothing AndAlso Not subFolder.IsNonProjectFile Then
                        BuildFolder(subFolder, output)
                    End If
                End If
            Next node
        End Sub

        ''' <summary>
        ''' Compiles one file with sdcc in compile-only mode and returns its exit code. The working
        ''' directory is the source's folder because BuildFile looks for the .rel beside the source.
        ''' --vc makes sdcc write its messages as "file(line) : error n: text", the form
        ''' ParseCompilerLine reads.
        ''' </summary>
        Private Function CompileFile(ByVal sourcePath As String, ByVal output As OutputList) As Int32

            Dim relativeName As String
            If sourcePath.StartsWith(projectDirectory) Then
                ' The +1 drops the separator, so "C:\p\src\main.c" under "C:\p\src" becomes
                ' "main.c". The prefix test is case-sensitive.
                relativeName = sourcePath.Substring(projectDirectory.Length + 1)
            Else
                relativeName = sourcePath
            End If


            ' This is set before the process starts, even if compiling later fails. Link checks it
            ' to see whether anything was compiled in this run.
            compilationRan = True


            Dim startInfo As New System.Diagnostics.ProcessStartInfo(compilerPath & SdccProgram, "-mmcs51 --vc --out-fmt-ihx --compile-only " & ControlChars.Quote & sourcePath & ControlChars.Quote)
            startInfo.WorkingDirectory = Path.GetDirectoryName(sourcePath)


            startInfo.UseShellExecute = False
            startInfo.CreateNoWindow = True
            startInfo.RedirectStandardOutput = True
            startInfo.RedirectStandardError = True


            output.AddLine("Compiling: " & relativeName)
            Dim compileProcess As Process = Process.Start(startInfo)


            Dim line As String

            ' Stderr lines go to the error list while the process runs. Stdout is copied only
            ' after it exits.
            While Not compileProcess.HasExited

                line = compileProcess.StandardError.ReadLine()
                While line IsNot Nothing
                    ParseCompilerLine(output, line)
                    line = compileProcess.StandardError.ReadLine()
                End While

            End While


            line = compileProcess.StandardOutput.ReadLine()
            While line IsNot Nothing
                output.AddLine(line)
                line = compileProcess.StandardOutput.ReadLine()
            End While

            Return compileProcess.ExitCode
        End Function


        Private Sub BuildFile(ByVal fileNode As FileNode, ByVal output As OutputList)
            ' Only files whose extension ends in "c" or "C" are compiled. All other files are
            ' ignored.
            If fileNode.Extention.EndsWith("c", StringComparison.InvariantCultureIgnoreCase) Then

                If Not File.Exists(fileNode.FileSystemPath) Then
                    Throw New FileNotFoundException("Build: File not Found", fileNode.FileSystemPath)
                End If

                Dim relFile As New System.IO.FileInfo(Path.ChangeExtension(fileNode.FileSystemPath, ".rel"))
                Dim sourceFile As New System.IO.FileInfo(fileNode.FileSystemPath)


                ' -1 means the file still needs compiling.
                Dim result As Int32 = -1 'Build as Return
                ' A file is skipped only when its .rel is strictly newer than the source. Only the
                ' source's own timestamp is compared.
                If relFile.Exists AndAlso sourceFile.Exists AndAlso relFile.LastWriteTime > sourceFile.LastWriteTime Then
                    result = 0
                End If

                Dim relativePath As String
                relativePath = BxPathUtility.AbsoluteToRelativePath(projectDirectory, fileNode.FileSystemPath)

                'SDCC CALL
                If result <> 0 Then 'wenn RELs nicht erlzeugt werden oder älter sind
                    result = CompileFile(fileNode.FileSystemPath, output)
                Else
                    output.AddLine("Skipped unchanged File: {0}", BxPathUtility.AbsoluteToRelativePath(projectDirectory, relFile.FullName))
                End If

                If result <> 0 Then
                    output.AddLine(String.Format("Failure while Compiling file: {0}", relativePath))
                    buildSucceeded = False
                    ProgStudio.WindowErrors.Open(CType(3, TD.SandDock.WindowOpenMethod))
                Else
                    'Nur den hinzufügen der eigenlich gemeint war

                    Dim relPath As String
                    relPath = Path.ChangeExtension(relativePath, ".rel")

                    If String.Equals(Path.GetFileName(relPath), "main.rel", StringComparison.OrdinalIgnoreCase) Then
                        outputBasePath = relPath
                    Else
                        ' Link inputs are relative to the Src folder, which matches the linker's
                        ' working directory.
                        linkInputs.Add(relPath)
                    End If

                End If


            End If
        End Sub

        ''' <summary>
        ''' Trims the elements in place, so the caller sees the change.
        ''' </summary>
        Private Sub TrimEntries(ByVal entries() As String)
            For index As Integer = 0 To entries.GetUpperBound(0)

                entries(index) = Trim(entries(index))
            Next
        End Sub

        ''' <summary>
        ''' Lines with at least three colon-separated fields are tried as diagnostics. Any parse
        ''' error drops only the error-list entry; the line is still echoed to the output.
        ''' </summary>
        Private Sub ParseCompilerLine(ByVal output As OutputList, ByVal line As String)
            Dim errorType As Compiler.BxErrorType

            Dim message As String
            Dim sourceFile As String
            Dim systemName As String
            Dim lineNumber As Integer
            Dim lineMatch As Match

            Dim studio As BxProgStudio = ProgStudio

            Dim parts() As String = Split(line, ":")
            If parts.Length > 2 Then 'wenn einen treffer auf die mögliche syntax dann siehe unten
                Try

                    systemName = studio.Projectmanager1.ActiveSystem.Name

                    TrimEntries(parts)

                    'Zeile
                    lineMatch = System.Text.RegularExpressions.Regex.Match(parts(0), "\(\d*\)")

                    If lineMatch.Success Then
                        ' "(42)" gives 42. An empty "()" throws and drops the entry.
                        lineNumber = Integer.Parse(lineMatch.Value.Substring(1, lineMatch.Value.Length - 2))
                    End If

                    'Typ
                    If parts(1).StartsWith("error") Then
                        errorType = Compiler.BxErrorType.Error
                    ElseIf parts(1).StartsWith("warning") OrElse parts(1).StartsWith("remark") Then
                        errorType = Compiler.BxErrorType.Warning
                    Else
                        errorType = Compiler.BxErrorType.None
                    End If

                    'First Message column
                    message = parts(2)


                    'SourceFile
                    sourceFile = parts(0)
                    ' Without a "(" the Substring throws and the entry is dropped.
                    sourceFile = sourceFile.Substring(0, sourceFile.IndexOf("("))

                    ' sdcc counts lines from 1, the error list (like the editor) from 0.
                    ProgStudio.WindowErrors.List.AddItem(errorType, message, sourceFile, lineNumber - 1, 0, systemName)


                Catch ex As Exception
                End Try
            End If

            ' Paths are shortened the same way as in CompileFile.
            If line.StartsWith(projectDirectory) Then
                line = line.Substring(projectDirectory.Length + 1)
            End If

            output.AddLine(line)
        End Sub

        ''' <summary>
        ''' Needs outputBasePath, which is placed first in the linker argument list. Returning early
        ''' also skips CopyBuildOutputs.
        ''' </summary>
        Private Sub Link(ByVal output As OutputList)
            If String.IsNullOrEmpty(outputBasePath) Then
                output.AddLine("no main file to start from")
                buildSucceeded = False
                Return
            End If

            ' If every file was skipped as unchanged, nothing is linked, but existing outputs are
            ' still moved.
            If compilationRan = True Then

                Dim linkArguments As String
                linkArguments = outputBasePath
                Dim input As String
                For Each input In linkInputs
                    linkArguments = linkArguments & " " & input
                Next

                ' The config values are written as hex digits after "0x", and sdcc hands each
                ' comma-separated part to the linker as one option. For example, offset 8000h and
                ' size 100h give "-b BUFFER=0x8000" and "-b REGISTER=0x8000+0x100".
                Dim linkerOptions As String = String.Format("-Wl""-y,-b BUFFER=0x{0:X},-b REGISTER=0x{0:X}+0x{1:X},-b RAMLINE=0x{2:X}""", currentSystem.Config.XRamOffset, currentSystem.Config.XRamSize, currentSystem.Config.MemorySize)


                Dim startInfo As New System.Diagnostics.ProcessStartInfo(compilerPath & SdccProgram, currentSystem.Config.SdccLinkerArguments & " " & linkerOptions & " " & linkArguments)
                startInfo.WorkingDirectory = projectDirectory

                startInfo.UseShellExecute = False
                startInfo.RedirectStandardOutput = True
                startInfo.RedirectStandardError = True
                startInfo.CreateNoWindow = True
                output.AddLine("linking with parameters: " & linkArguments)

                Dim linkProcess As Process = Process.Start(startInfo)


                Dim line As String
                line = linkProcess.StandardError.ReadLine()
                While Not line Is Nothing
                    output.AddLine(line)
                    line = linkProcess.StandardError.ReadLine()
                End While

                ' The loop above ends at the end of the error stream, when the linker is done.
                linkProcess.WaitForExit(30000)


                ' A linker failure clears buildSucceeded, but CopyBuildOutputs still runs
                ' afterwards.
                If linkProcess.ExitCode <> 0 Then
                    output.AddLine("sdcc exited with a error after Linking, code " & linkProcess.ExitCode)

                    output.AddText(linkProcess.StandardOutput.ReadToEnd)

                    buildSucceeded = False
                End If

            Else
                output.AddLine("nothing to link")
            End If
            'kopier nun alles an ordentliche stelle
            CopyBuildOutputs()
        End Sub


#End Region

#Region "Execution"
        ''' <summary>
        ''' Resets the per-run shared state, looks for sdcc, compiles every file and links only if
        ''' all of them compiled.
        ''' </summary>
        Public Overloads Overrides Sub Execute()
            Dim output As OutputList = ProgStudio.OutputList

            buildSucceeded = True

            Dim buildSystem As Systemnode = ProgStudio.Projectmanager1.ActiveSystem

            Dim startTime As DateTime = Now

            ' All relative paths and the linker's working directory are based on the Src folder,
            ' not the project root.
            projectDirectory = buildSystem.Src.FileSystemPath

            'Quick n Dirty
            currentSystem = buildSystem

            ' The list is created once in the constructor and cleared here to drop the previous
            ' run's inputs.
            linkInputs.Clear()
            compilationRan = False


            If FindSdcc() Then
                ProgStudio.WindowErrors.List.ClearAllEntrys()

                output.AddLine()


                output.AddLine("Building System: " + buildSystem.Name + " ...")
                output.AddLine(ControlChars.Quote + "BUILD+LINK+OUT.." + ControlChars.Quote + " Started on : " & startTime.ToLongDateString & " " & startTime.ToLongTimeString & "  ... ")

                'Alle Nodes durchgehen 
                BuildFolder(buildSystem.Src, output)

                If buildSucceeded = True Then
                    Link(output)
                End If

                'end
                output.AddLine(String.Format("Building System: {0} finished : {1}", buildSystem.Name, IIf(buildSucceeded = True, "Successfully", "with erros")))

                If ProgStudio.WindowErrors.List.Errorcount > 0 Then
                    ProgStudio.WindowErrors.Open(CType(3, TD.SandDock.WindowOpenMethod))
                End If

            Else
                MsgBox("Kein SDCC für ProgStudio auf Windows Systemebene gefunden" & vbCrLf & "Um Sdcc 2.9.0 zu nutzen, instalieren Sie diesen bitte bei" & vbCrLf & vbCrLf & "http://sdcc.sourceforge.net/" & vbCrLf & vbCrLf & "Die Software ist Kostenlos und Open Source" & vbCrLf & vbCrLf & "und tragen unter Systemeinstellung mit dem Code Beipielsweise " & ControlChars.Quote & "C:\Programm.." & ".. sdcc\bin\" & ControlChars.Quote & " ; folgende Umgebungsvariable ein " & vbCrLf & "Sdcc.exe", MsgBoxStyle.Information, "Linker/Compiler missing")
            End If


        End Sub
#End Region

#Region "Constructor"
        ''' <summary>
        ''' The constructor is private, so GetCommand is the only way to get an instance.
        ''' </summary>
        Private Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            linkInputs = New List(Of String)
        End Sub
#End Region

    End Class
End Namespace
