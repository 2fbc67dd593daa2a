Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Diagnostics
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Shared
Imports Bridalio.Localizer

Namespace Bridalio.Progstudio

''' <summary>
''' Runs external 8051 disassemblers and returns the assembly text they produce. Tool paths come
''' from the ProgStudio disassembler settings.
''' </summary>
Public Class BxDisassembler
    Private progStudio As BxProgStudio
    Public Sub New(ByVal ide As BxProgStudio)
        progStudio = ide
    End Sub

    ''' <summary>
    ''' A configured and existing D52 takes precedence; otherwise dis8051 is used, fed an Intel hex
    ''' copy of the input in a temp folder. Returns Nothing when a tool or its output is missing,
    ''' and String.Empty when the dis8051 configuration is invalid.
    ''' </summary>
    Public Function Dissassemble(ByVal filepath As String) As String
        Dim pathToD52 As String = Software.Settings.ProgStudio.Disassembler.PathToD52

        If Not String.IsNullOrEmpty(pathToD52) AndAlso IO.File.Exists(pathToD52) Then
            ' The path is quoted so a file name with spaces reaches D52 as one argument.
            Dim startInfo As New ProcessStartInfo(pathToD52, String.Format("""{0}""", filepath))
            startInfo.WorkingDirectory = Path.GetTempPath()
            startInfo.UseShellExecute = False
            startInfo.RedirectStandardOutput = True
            startInfo.CreateNoWindow = True
            Dim process As Process = System.Diagnostics.Process.Start(startInfo)

            ' Write output to console.
            Dim output As OutputList = progStudio.OutputList
            Dim line As String = process.StandardOutput.ReadLine()
            While line IsNot Nothing
                output.AddLine(line)
                line = process.StandardOutput.ReadLine()
            End While
            process.WaitForExit()

            ' D52 writes its result beside the input with the same name and an .ASM extension;
            ' without that file the result is Nothing.
            Dim asmFile As String = IO.Path.ChangeExtension(filepath, ".ASM")
            If IO.File.Exists(asmFile) Then
                Return File.ReadAllText(asmFile)
            End If

            Return Nothing
        End If

        Dim fileFormat As HexFileFormat = BxFileFormatDetection.GetHexFileFormat(filepath)

        ' The tick count makes the folder name differ between runs; a leftover folder with the
        ' same name is deleted first.
        Dim tempDirectory As String = Path.Combine(Path.GetTempPath(), "DISASM" + DateAndTime.Now.Ticks.ToString())

        If Directory.Exists(tempDirectory) Then
            Directory.Delete(tempDirectory, True)
        End If

        Directory.CreateDirectory(tempDirectory)

        ' Holds Intel hex despite the .bin extension; dis8051 output is read back from the same
        ' name with .asm.
        Dim tempFilePath As String = Path.Combine(tempDirectory, "disasm.bin")

        ' Every branch leaves Intel hex in tempFilePath.
        Select Case fileFormat
            Case HexFileFormat.Binary
                ' 65535 bytes, indices 0 to 65534; the binary is loaded at offset 0 before saving
                ' as Intel hex.
                Dim buffer(65534) As Byte
                BxFileIO.LoadFile(filepath, HexFileFormat.Binary, buffer, 0, False, -1, -1, 0)
                BxFileIO.SaveFile(tempFilePath, HexFileFormat.Intel, buffer, -1, 32)

            Case HexFileFormat.Intel
                File.Copy(filepath, tempFilePath)

            ' Any other format is treated as raw bytes; a file over 65536 bytes is cut to its
            ' first 65536, the 8051 code address space.
            Case Else
                Dim fi As New IO.FileInfo(filepath)
                If fi.Length > 65536 Then
                    Dim buffer(65535) As Byte
                    Using fs As New System.IO.FileStream(filepath, IO.FileMode.Open, IO.FileAccess.Read)
                        fs.Read(buffer, 0, buffer.Length)
                    End Using
                    BxFileIO.SaveFile(tempFilePath, HexFileFormat.Intel, buffer, -1, 32)
                Else
                    Dim hexbuffer As Byte() = File.ReadAllBytes(filepath)
                    BxFileIO.SaveFile(tempFilePath, HexFileFormat.Intel, hexbuffer, -1, 32)
                End If

        End Select

        Dim pathToDIS8051 As String = Software.Settings.ProgStudio.Disassembler.PathToDIS8051

        If String.IsNullOrEmpty(pathToDIS8051) OrElse Not File.Exists(pathToDIS8051) Then
            MsgBox("dis8051.exe not found in PATH")
            Directory.Delete(tempDirectory, True)
            Return Nothing
        End If

        ' mc51.xml and mc51.asm must sit beside dis8051.exe; all three are copied into the temp
        ' folder.
        Dim disPath As String = IO.Path.GetDirectoryName(pathToDIS8051)
        Dim xmlPath As String = Path.Combine(disPath, "mc51.xml")
        Dim asmPath As String = Path.Combine(disPath, "mc51.asm")

        If String.IsNullOrEmpty(pathToDIS8051) Then GoTo invalidConfig
        If Not File.Exists(filepath) Then GoTo invalidConfig
        If Not File.Exists(xmlPath) Then GoTo invalidConfig
        If Not File.Exists(asmPath) Then GoTo invalidConfig
        GoTo vaildConfig

invalidConfig:
        MsgBox(StringProvider.Strings.Disassembler.DisassemblerConfigurationIsInvalid, MsgBoxStyle.Critical, My.Application.Info.ProductName)
        Directory.Delete(tempDirectory, True)
        Return String.Empty

vaildConfig:

        File.Copy(pathToDIS8051, Path.Combine(tempDirectory, "dis8051.exe"))
        File.Copy(xmlPath, Path.Combine(tempDirectory, "mc51.xml"))
        File.Copy(asmPath, Path.Combine(tempDirectory, "mc51.asm"))

        Dim oldDirectory As String = System.Environment.CurrentDirectory
        ' dis8051 is started by bare name with relative arguments, so the current directory must
        ' be the temp folder at start; it is restored right after.
        System.Environment.CurrentDirectory = tempDirectory

        Dim st As New ProcessStartInfo("dis8051.exe", "-c mc51.xml")
        st.UseShellExecute = False
        st.CreateNoWindow = True
        Dim p As Process = Process.Start(st)
        ' Waits at most 10 seconds, then ends the tool; the output file is checked either way.
        If Not p.WaitForExit(10000) Then
            p.Kill()
            p.WaitForExit()
        End If

        System.Environment.CurrentDirectory = oldDirectory

        Dim disFile As String = IO.Path.ChangeExtension(tempFilePath, ".asm")
        Dim src As String = Nothing
        If Not File.Exists(disFile) Then
            MsgBox("Error during dissasseming")
        Else
            src = File.ReadAllText(disFile)
        End If

        ' Removes the copied tool and its output along with the input copy.
        IO.Directory.Delete(tempDirectory, True)

        Return src
    End Function

    ''' <summary>
    ''' Writes the bytes to a temp .src file, disassembles it through the path overload and deletes
    ''' it even if that throws. Format detection still decides how the bytes are read.
    ''' </summary>
    Public Function Dissassemble(ByVal data As Byte()) As String
        Dim temp As String = String.Empty
        Dim srcPath As String = IO.Path.GetTempFileName()
        Dim tmpPath As String = srcPath
        srcPath = IO.Path.ChangeExtension(srcPath, ".src")

        Try
            ' A file already holding the .src name is removed before writing.
            If File.Exists(srcPath) Then
                File.Delete(srcPath)
            End If
            IO.File.WriteAllBytes(srcPath, data)
            temp = Me.Dissassemble(srcPath)
        Finally
            IO.File.Delete(srcPath)
            IO.File.Delete(IO.Path.ChangeExtension(srcPath, ".ASM"))
            IO.File.Delete(tmpPath)
        End Try

        Return temp

    End Function

End Class

''' <summary>
''' Disassembles the file selected in the project manager, writes the result beside it as .asm, adds
''' that to the project and opens it.
''' </summary>
Public NotInheritable Class DisassembleCommand
    Inherits BxAbstractProgStudioCommand

    ''' <summary>
    ''' Drops the first 198 characters as header. Without RegexOptions.Multiline, ^ and $ anchor to
    ''' the whole text, so only a number at the very start and one at the very end are removed, not
    ''' one per line. Null or empty input comes back unchanged.
    ''' </summary>
    Friend Shared Function StripDisassemblyHeader(ByVal inputstring As String) As String
        If Not String.IsNullOrEmpty(inputstring) Then
            inputstring = inputstring.Substring(198)
            inputstring = System.Text.RegularExpressions.Regex.Replace(inputstring, "^\d+\s+", "")
            inputstring = Regex.Replace(inputstring, "\s+\d+$", "")
        End If

        Return inputstring
    End Function

    Public Sub New(ByVal owner As BxProgStudio)
        MyBase.New(owner)

        AddHandler Me.ProgStudio.Projectmanager1.DisassembleFileButton.Activate, AddressOf OnExecute
    End Sub

    Public Overrides Sub Execute()
        Dim disassembler As New BxDisassembler(Me.ProgStudio)
        Dim disFile As String = _
disassembler.Dissassemble(Me.ProgStudio.Projectmanager1.SelectedFile.FileSystemPath)

        ' Nothing or an empty string skips the write; any other result is stripped and saved.
        If Not String.IsNullOrEmpty(disFile) Then
            ' An existing .asm beside the source is overwritten.
            Dim filepath As String = Path.ChangeExtension(Me.ProgStudio.Projectmanager1.SelectedFile.FileSystemPath, ".asm")
            File.WriteAllText(filepath, StripDisassemblyHeader(disFile))
            ' The path returned by AddExistingFile is the one opened.
            filepath = Me.ProgStudio.Projectmanager1.AddExistingFile(Me.ProgStudio.Projectmanager1.SelectedFile.ParentFolderNode, filepath)
            Me.ProgStudio.Projectmanager1.OpenFile(filepath, 3)
        End If

    End Sub


End Class

''' <summary>
''' Disassembles the Data bytes with D52 and opens the result as a tabbed document; the temp files
''' are deleted afterwards.
''' </summary>
Public Class BxInternDisassembleCommand
    Inherits BxAbstractProgStudioCommand

    Public Sub New(ByVal owner As BxProgStudio)
        MyBase.New(owner)
    End Sub

    Private DataField As Byte()
    Public Property Data() As Byte()
        Get
            Return DataField
        End Get
        Set(ByVal value As Byte())
            DataField = value
        End Set
    End Property

    Public Overrides Sub Execute()
        Dim tempFile As String = Path.GetTempFileName()
        tempFile = Path.ChangeExtension(tempFile, ".bin")
        Dim asmFile As String = path.changeextension(tempfile, ".asm")
        Dim disFileName As String = path.changeextension(tempfile, ".asm_bak")

        ' Data must be set before Execute runs.
        File.WriteAllBytes(tempFile, Data)

        Dim pathToD52 As String = Software.Settings.ProgStudio.Disassembler.PathToD52

        If Not String.IsNullOrEmpty(pathToD52) AndAlso File.Exists(pathToD52) Then
            Dim startInfo As New ProcessStartInfo(pathToD52, "-m raw """ & tempFile & """")
            startInfo.WorkingDirectory = Path.GetTempPath()
            startInfo.UseShellExecute = False
            startInfo.RedirectStandardOutput = True
            startInfo.CreateNoWindow = True
            Dim process As Process = System.Diagnostics.Process.Start(startInfo)

            ' Write output to console.
            Dim output As OutputList = ProgStudio.OutputList
            Dim line As String = process.StandardOutput.ReadLine()
            While line IsNot Nothing
                output.AddLine(line)
                line = process.StandardOutput.ReadLine()
            End While
            process.WaitForExit()

            If IO.File.Exists(asmFile) Then
                ' The D52 output is renamed to the .asm_bak name, which is the file opened below.
                IO.File.Move(asmFile, disFileName)
            End If

        End If

        If File.Exists(disFileName) Then Me.ProgStudio.Projectmanager1.OpenFile(disFileName, TD.SandDock.WindowOpenMethod.DockAsTabbedDocument)
        File.Delete(tempFile)
        File.Delete(asmFile)
        File.Delete(disfilename)
    End Sub

End Class


End Namespace
