Option Explicit On
Option Strict On
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Shared.Web
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Windows.Forms

Namespace Bridalio.Shared.CALTAVEX
Public Class BxFileIO
    ''' <summary>
    ''' Fill value used by LoadFile whenever initValue is negative.
    ''' </summary>
    Public Shared ValueForUndefinedBytes As Byte = &HFF
    Private Shared _trimmChars() As Char
    Friend Shared Function GetTextFileTrimmChars() As Char()
        If (_trimmChars Is Nothing) Then
            _trimmChars = {
                ControlChars.Tab,
                ControlChars.Lf,
                ControlChars.VerticalTab,
                ControlChars.FormFeed,
                ControlChars.Cr,
                " "c,
                ChrW(&H85),    '	0x00085	NEXT LINE (NEL)	Control
                ChrW(&HA0),
                ChrW(&H1680),  '	0x01680	OGHAM SPACE MARK	SpaceSeparator
                ChrW(&H2000),  '	0x02000	EN QUAD	SpaceSeparator
                ChrW(&H2001),  '	0x02001	EM QUAD	SpaceSeparator
                ChrW(&H2002),  '	0x02002	EN SPACE	SpaceSeparator
                ChrW(&H2003),  '	0x02003	EM SPACE	SpaceSeparator
                ChrW(&H2004),  '	0x02004	THREE-PER-EM SPACE	SpaceSeparator
                ChrW(&H2005),  '	0x02005	FOUR-PER-EM SPACE	SpaceSeparator
                ChrW(&H2006),  '	0x02006	SIX-PER-EM SPACE	SpaceSeparator
                ChrW(&H2007),  '	0x02007	FIGURE SPACE	SpaceSeparator
                ChrW(&H2008),  '	0x02008	PUNCTUATION SPACE	SpaceSeparator
                ChrW(&H2009),  '	0x02009	THIN SPACE	SpaceSeparator
                ChrW(&H200A),  '	0x0200A	HAIR SPACE	SpaceSeparator
                ChrW(&H200B),  '	0x0200B	ZERO WIDTH SPACE	Formatter
                ChrW(&H2028),  '	0x02028	LINE SEPARATOR	LineSeparator
                ChrW(&H2029),  '	0x02029	PARAGRAPH SEPARATOR	ParagraphSeparator
                ChrW(&H3000),  '	0x03000	IDEOGRAPHIC SPACE	SpaceSeparator
                ChrW(&HFEFF),  '	0x0FEFF	ZERO WIDTH NO-BREAK SPACE	Format	The byte order mark is classified as a Format character.
                ChrW(&H1A)}
        End If
        ' The same cached array is returned on every call, so a caller that changes it changes it
        ' for all later callers.
        Return _trimmChars
    End Function
    Public Shared Sub LoadFile(ByVal filename As String, ByVal format As HexFileFormat, ByRef databuffer() As Byte, Optional ByVal useroffset As Integer = 0, Optional ByVal preserve As Boolean = False, Optional ByVal initValue As Integer = -1, Optional ByVal databufferByteCount As Integer = -1, Optional ByVal bufferOverSize As Integer = 0)
        Try
            ' This throw happens inside the Try, so it goes to the report prompt below before it
            ' reaches the caller.
            If initValue > &HFF Then
                Throw New ArgumentOutOfRangeException("initValue")
            End If
            If initValue < 0 Then
                initValue = ValueForUndefinedBytes
            End If
            ' The checks above keep initValue within 0 to 255, so CByte cannot overflow.
            Dim initValueByte As Byte = CByte(initValue)
            ' A file that cannot be locked is skipped silently, and databuffer is left as it was.
            If (BxFileInfo.IsLockable(filename, True)) = True Then
                ' A count of -1 means the whole buffer. It is resolved before the Auto recursion,
                ' so the recursive call gets a concrete count.
                If databufferByteCount = -1 Then
                    databufferByteCount = databuffer.Length
                End If
                Select Case format
                    ' Auto and Unknown are resolved from the file content and then loaded by
                    ' recursion. If detection itself returned Unknown or Auto, the recursive call
                    ' would land in this branch again.
                    Case HexFileFormat.Unknown, HexFileFormat.Auto
                        Dim hff As HexFileFormat = HexFileFormat.Auto
                        hff = BxFileFormatDetection.GetHexFileFormat(filename)
                        LoadFile(filename, hff, databuffer, useroffset, preserve, initValue, databufferByteCount, bufferOverSize)
                    Case HexFileFormat.Binary
                        BxInOutBinary.LoadBinaryFile(filename, databuffer, useroffset, preserve, databufferByteCount, bufferOverSize)
                    Case HexFileFormat.Intel
                        BxInOutIntelHex.LoadIntelHexFile(filename, databuffer, useroffset, preserve, initValueByte, databufferByteCount, bufferOverSize)
                    Case HexFileFormat.Motorola
                        ' The S-record loader throws neither of these two; its checksum and
                        ' record errors go to the Catch below like any other loader's.
                        Try
                            BxInOutMotorolaHex.LoadMotorolaSRecordFile(filename, databuffer, useroffset, preserve, initValueByte, databufferByteCount, bufferOverSize)
                        Catch ex2 As CaltaVexHexFileContainsInvalidLinesException
                        Catch ex3 As caltaVexFileContainsInvalidChecksumsException
                        End Try
                    Case HexFileFormat.StraightHex
                        BxInOutStraightHex.LoadStraightHexFile(filename, databuffer, useroffset, preserve, databufferByteCount, bufferOverSize)
                    Case HexFileFormat.Tektronix
                        BxInOutTektronix.LoadTektronixFile(filename, databuffer, useroffset, preserve, initValueByte, databufferByteCount, bufferOverSize)
                    Case HexFileFormat.TektronixExtended
                        BxInOutTektronixExtended.LoadTektronixExtendedFile(filename, databuffer, useroffset, preserve, initValueByte, databufferByteCount, bufferOverSize)
                    Case HexFileFormat.Jedec
                        BxInOutJedec.Load(filename, databuffer, useroffset, preserve, initValueByte, databufferByteCount, bufferOverSize)
                    Case HexFileFormat.AsciiSpace
                        ' With preserve, the old buffer contents are written into the document
                        ' first, so the loaded data overlays them.
                        Dim doc As New BxBinaryDocument
                        If preserve Then doc.Write(databuffer, 0, databuffer.Length)
                        BxInOutAsciiSpace.LoadFile(filename, useroffset, doc)
                        ' Writing left the position at the end, so it must go back to the start
                        ' before the read.
                        doc.Seek(0, System.IO.SeekOrigin.Begin)
                        ' For the ASCII formats, databuffer is replaced by a new array exactly as
                        ' long as the document, and databufferByteCount and bufferOverSize are
                        ' ignored. A document of length 0 gives an empty array.
                        ReDim databuffer(0 To CInt(doc.Length - 1))
                        doc.Read(databuffer, 0, databuffer.Length)
                    Case HexFileFormat.AsciiHex
                        Dim doc As New BxBinaryDocument
                        If preserve Then doc.Write(databuffer, 0, databuffer.Length)
                        BxInOutAsciiHex.LoadFile(filename, useroffset, doc)
                        doc.Seek(0, System.IO.SeekOrigin.Begin)
                        ReDim databuffer(0 To CInt(doc.Length - 1))
                        doc.Read(databuffer, 0, databuffer.Length)
                End Select
            End If
        Catch ex As System.Exception
            ' IndexOutOfRangeException, such as a loader's from a line cut short, goes on to the
            ' caller with no prompt, so a partly filled databuffer is not taken for a loaded file.
            ' Every other exception, including the initValue range error above, goes to the report
            ' prompt and then on to the caller too. Auto and Unknown pass on the one that their
            ' recursive call has already shown.
            If TypeOf (ex) Is System.IndexOutOfRangeException OrElse format = HexFileFormat.Unknown OrElse format = HexFileFormat.Auto Then Throw
            If MsgBox("The application failed to load file '" & filename & "' due to an unexpected io error." & vbCrLf & "Whould you like to report this error to the developers?", CType(vbQuestion + vbYesNo, MsgBoxStyle)) = vbYes Then
                Using report As New BxReport()
                    If File.Exists(filename) Then
                        report.Attachments.Add(filename)
                    End If
                    report.Summary = "failed to load a file type="
                    report.ThrownException = ex
                    report.PostReport()
                End Using
            End If
            Throw
        End Try
    End Sub
    Public Shared Function LoadFile(ByVal aFileName As String, Optional ByVal format As HexFileFormat = HexFileFormat.Auto) As BxBinaryDocument
        If String.IsNullOrEmpty(aFileName) OrElse Not System.IO.File.Exists(aFileName) Then Throw New IO.IOException
        Dim result As BxBinaryDocument
        Dim file_type As HexFileFormat
        If format = HexFileFormat.Auto Then
            file_type = BxFileFormatDetection.GetHexFileFormat(aFileName)
        Else
            file_type = format
        End If
        ' Unknown falls back to loading the raw bytes as binary.
        If file_type = HexFileFormat.Unknown Then file_type = HexFileFormat.Binary

        Select Case file_type
            Case HexFileFormat.AsciiSpace
                result = BxInOutAsciiSpace.LoadFile(aFileName, 0L, Nothing)
            Case HexFileFormat.AsciiHex
                result = BxInOutAsciiHex.LoadFile(aFileName, 0L, Nothing)
            ' This case is reached only if detection itself returns Auto.
            Case HexFileFormat.Auto
                Throw New NotSupportedException("impossible!")
            Case HexFileFormat.Binary
                result = New BxBinaryDocument(aFileName)
            Case HexFileFormat.Intel
                result = BxInOutIntelHex.LoadIntelHexFile(aFileName, 0L, Nothing, -1)
            Case HexFileFormat.Jedec
                ' The document receives exactly the array the loader leaves in buffer, so its
                ' length comes from the loader, not from this one-element start value. The fill
                ' value 255 is fixed here and does not follow ValueForUndefinedBytes.
                Dim buffer(0) As Byte
                BxInOutJedec.Load(aFileName, buffer, 0, False, 255, 0, 0)
                Dim doc As New BxBinaryDocument
                doc.Write(buffer, 0, buffer.Length)
                doc.Seek(0, System.IO.SeekOrigin.Begin)
                result = doc
            Case HexFileFormat.Motorola
                Try
                    ' A Motorola file with bad lines or checksums still yields the document
                    ' carried by the exception, instead of failing.
                    result = BxInOutMotorolaHex.LoadMotorolaSRecordFile(aFileName, Nothing)
                Catch ex As CaltaVexHexFileContainsInvalidLinesException
                    result = ex.LoadedDocument
                Catch ex As caltaVexFileContainsInvalidChecksumsException
                    result = ex.LoadedDocument
                End Try
            Case HexFileFormat.StraightHex
                Dim buffer(0) As Byte
                BxInOutStraightHex.LoadStraightHexFile(aFileName, buffer, 0, False, 0, 0)
                Dim doc As New BxBinaryDocument
                doc.Write(buffer, 0, buffer.Length)
                doc.Seek(0, System.IO.SeekOrigin.Begin)
                result = doc
            Case HexFileFormat.Tektronix
                Dim buffer(0) As Byte
                BxInOutTektronix.LoadTektronixFile(aFileName, buffer, 0, False, 255, 0, 0)
                Dim doc As New BxBinaryDocument
                doc.Write(buffer, 0, buffer.Length)
                doc.Seek(0, System.IO.SeekOrigin.Begin)
                result = doc
            Case HexFileFormat.TektronixExtended
                Dim buffer(0) As Byte
                BxInOutTektronixExtended.LoadTektronixExtendedFile(aFileName, buffer, 0, False, 255, 0, 0)
                Dim doc As New BxBinaryDocument
                doc.Write(buffer, 0, buffer.Length)
                doc.Seek(0, System.IO.SeekOrigin.Begin)
                result = doc
            Case Else
                Throw New NotSupportedException
        End Select
        Return result
    End Function
    Public Shared Sub SaveFile(ByVal filename As String, ByVal format As HexFileFormat, ByRef databuffer() As Byte, Optional ByVal databufferByteCount As Integer = -1, Optional ByVal hexRecordLength As Integer = 32)
        If filename Is Nothing Then Throw New System.ArgumentNullException("filename")
        ' databuffer is ByRef, so a Nothing buffer comes back to the caller as an empty array.
        If databuffer Is Nothing Then ReDim databuffer(-1)
        Dim appPath As String = Application.StartupPath
        ' Only a message is shown and the method returns; the caller gets no exception and nothing
        ' is written.
        If filename.StartsWith(appPath) Then
            MsgBox("Saving in Application Path not allowed!", MsgBoxStyle.Information, "File Save Error")
            Exit Sub
        End If
        If databufferByteCount = -1 Then
            databufferByteCount = databuffer.Length
        End If
        ' Formats with no case here, such as Unknown, write nothing.
        Select Case format
            Case HexFileFormat.Auto
                Dim ext As String = System.IO.Path.GetExtension(filename)
                Dim loext As String = ext.ToLower
                Select Case loext

                    Case ".bin", "._51", ".rom"
                        BxInOutBinary.SaveBinary(filename, databuffer, databufferByteCount)
                    Case ".ihx", ".hex"
                        ' With Auto, the Intel record length is fixed at 32 and hexRecordLength is
                        ' not used.
                        BxInOutIntelHex.SaveIntelHexFile(filename, databuffer, databufferByteCount, databufferByteCount, True, 32)
                    Case ".mhx", ".s19", ".mcd", ".tcd", ".gcc"
                        BxInOutMotorolaHex.SaveMotorolaSRecordFile(filename, databuffer, databufferByteCount, databufferByteCount)
                    ' With Auto, ".tek" is saved as extended Tektronix, while
                    ' GetFileFormatByExtension maps ".tek" to plain Tektronix.
                    Case ".tek"
                        BxInOutTektronixExtended.SaveTektronixExtendedFile(filename, databuffer, databufferByteCount)
                    Case ".jed", ".jdc"
                        BxInOutJedec.Save(filename, databuffer, databufferByteCount)
                    Case ".asc"
                        ' The ASCII formats receive the whole buffer; databufferByteCount is not
                        ' passed.
                        BxInOutAsciiSpace.SaveFile(filename, databuffer)
                    Case Else
                        BxInOutBinary.SaveBinary(filename, databuffer, databufferByteCount)
                End Select

            Case HexFileFormat.Binary
                BxInOutBinary.SaveBinary(filename, databuffer, databufferByteCount)
            Case HexFileFormat.Intel
                BxInOutIntelHex.SaveIntelHexFile(filename, databuffer, databufferByteCount, databufferByteCount, True, hexRecordLength)
            Case HexFileFormat.Motorola
                BxInOutMotorolaHex.SaveMotorolaSRecordFile(filename, databuffer, databufferByteCount, databufferByteCount)
            Case HexFileFormat.StraightHex
                BxInOutStraightHex.SaveStraightHex(filename, databuffer, databufferByteCount)
            Case HexFileFormat.Tektronix
                ' Counts above 65535 are rejected. For example, 65535 bytes are saved and 65536
                ' bytes throw.
                If databufferByteCount > &HFFFF Then
                    Throw New NotSupportedException("It's not possible to save a File in Tektronix file format that exceed the allowed address Range of 0x0000-0xffff")
                End If
                BxInOutTektronix.SaveTektronixFile(filename, databuffer, databufferByteCount)
            Case HexFileFormat.TektronixExtended
                BxInOutTektronixExtended.SaveTektronixExtendedFile(filename, databuffer, databufferByteCount)
            Case HexFileFormat.Jedec
                BxInOutJedec.Save(filename, databuffer, databufferByteCount)
            Case HexFileFormat.AsciiSpace
                BxInOutAsciiSpace.SaveFile(filename, databuffer)
            Case HexFileFormat.AsciiHex
                BxInOutAsciiHex.SaveFile(filename, databuffer)
        End Select
    End Sub
    Public Shared Function ImageFromFile(ByVal aFileName As String) As System.Drawing.Image
        If aFileName Is Nothing Then Throw New ArgumentNullException("aFileName")
        Using fs As New IO.FileStream(aFileName, IO.FileMode.Open, IO.FileAccess.Read)
            Dim ms As New IO.MemoryStream
            CopyStream(fs, ms)
            ms.Position = 0
            Return System.Drawing.Image.FromStream(ms)
        End Using
    End Function
    Public Shared Function BinaryCompare(ByVal fileA As String, ByVal fileB As String) As Boolean
        If fileA Is Nothing Then Throw New ArgumentNullException("fileA")
        If fileB Is Nothing Then Throw New ArgumentNullException("fileB")
        ' Paths equal apart from case count as identical without reading either file.
        If fileA.Equals(fileB, StringComparison.OrdinalIgnoreCase) Then Return True
        Dim procStartInfo As New System.Diagnostics.ProcessStartInfo
        With procStartInfo
            .FileName = "fc"
            .Arguments = "/B /A "
            ' Paths are quoted so names with spaces reach fc as single arguments.
            .Arguments &= """" & fileA & """ "
            .Arguments &= """" & fileB & """"
            .UseShellExecute = False
            .CreateNoWindow = True
        End With
        Using proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(procStartInfo)
            proc.WaitForExit()
            ' fc returns exit code 0 only when the files match. Any other code gives False, including
            ' when fc cannot open a file.
            Return proc.ExitCode = 0
        End Using
    End Function

    ''' <summary>
    ''' A missing file is created empty. An existing file that is not writable raises
    ''' NotSupportedException. Either way, the last write time is then set to the local current
    ''' time.
    ''' </summary>
    Public Shared Sub Touch(ByVal aFilePath As String)
        If IO.File.Exists(aFilePath) Then
            If Not BxFileInfo.IsWriteable(aFilePath, False) Then
                Throw New NotSupportedException
            End If
        Else
            Using fs As FileStream = IO.File.Create(aFilePath)
                fs.Close()
            End Using
        End If
        IO.File.SetLastWriteTime(aFilePath, Now)
    End Sub
    ''' <summary>
    ''' This copies aLength bytes from srcOffset in srcFile to destOffset in destFile, creating
    ''' destFile if needed.
    ''' </summary>
    Public Shared Function CopyFile(ByVal srcFile As String, ByVal srcOffset As Long, ByVal destFile As String, ByVal destOffset As Long, ByVal aLength As Long) As Long
        If Not IO.File.Exists(srcFile) Then Throw New IO.FileNotFoundException(srcFile & " not found")
        Try
            ' If the destination cannot be created or written, the copy is abandoned and 0 is
            ' returned.
            BxFileIO.Touch(destFile)
        Catch ex As Exception
            Return 0
        End Try
        Dim buf(4095) As Byte
        Dim lengthToStream As Long = aLength
        Using reader As New FileStream(srcFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            reader.Seek(srcOffset, SeekOrigin.Begin)
            ' FileMode.Open does not truncate, so destination bytes outside the written range are
            ' kept.
            Using writer As New FileStream(destFile, FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
                writer.Seek(destOffset, SeekOrigin.Begin)
                Do While lengthToStream > 0
                    ' Math.Min keeps each chunk at or below 4096 bytes, so the CInt cannot
                    ' overflow.
                    Dim count As Long = reader.Read(buf, 0, CInt(Math.Min(buf.Length, lengthToStream)))
                    lengthToStream -= count
                    ' A zero-byte read means the source ended. The subtraction above is harmless
                    ' then, since count is 0.
                    If count = 0 Then Exit Do
                    writer.Write(buf, 0, CInt(count))
                Loop
            End Using
        End Using
        ' This returns the bytes actually copied. For example, asking for 10000 bytes when only
        ' 6000 remain after srcOffset returns 6000.
        Return aLength - lengthToStream
    End Function
    Public Shared Sub CopyStream(ByVal sourceStream As Stream, ByVal targetStream As Stream)
        If sourceStream Is Nothing Then Throw New ArgumentNullException("sourceStream")
        If targetStream Is Nothing Then Throw New ArgumentNullException("targetStream")
        ' The copy runs in 64 KiB chunks from the current position of each stream to the end of
        ' the source. Neither stream is rewound afterwards.
        Dim tempBuffer(65535) As Byte
        Do
            Dim ReadBytes As Integer = sourceStream.Read(tempBuffer, 0, tempBuffer.Length)
            If ReadBytes = 0 Then
                Exit Do
            End If
            targetStream.Write(tempBuffer, 0, ReadBytes)
        Loop
    End Sub
    Public Shared Function DeleteFile(ByVal aFilePath As String) As Boolean
        If aFilePath Is Nothing Then Throw New ArgumentNullException("aFilePath")
        ' The exception message here is the literal text "aFilePath", not the path.
        If Not IO.File.Exists(aFilePath) Then Throw New IO.FileNotFoundException("aFilePath")
        System.IO.File.Delete(aFilePath)
        ' This returns True only if the file is gone after the delete.
        Return Not IO.File.Exists(aFilePath)
    End Function
    Public Shared Sub DeleteFiles(ByVal aDirectory As String, ByVal aFilePattern As String)
        ' Failures on single files are ignored. A missing directory or a bad pattern still throws
        ' from GetFiles.
        For Each fileName As String In IO.Directory.GetFiles(aDirectory, aFilePattern)
            Try
                DeleteFile(fileName)
            Catch ex As Exception

            End Try
        Next
    End Sub
    Public Shared Function CopyFolder(ByVal srcFolder As String, ByVal destFolder As String) As Integer
        ' This throws if the destination exists; subfolders never hit this because their parent
        ' was just created.
        If System.IO.Directory.Exists(destFolder) Then Throw New System.IO.IOException("destination directory allready exists")
        ' Both listings are taken before destFolder is created, so a destination inside the source
        ' is not copied into itself at this level.
        Dim srcFolders() As String = System.IO.Directory.GetDirectories(srcFolder)
        Dim srcFiles() As String = System.IO.Directory.GetFiles(srcFolder)
        ' The count starts at 1 for this folder. Each subfolder adds its own count and each copied
        ' file adds 1; files that fail to copy are skipped and not counted. For example, 3 files
        ' plus a subfolder holding 2 files gives 1 + (1 + 2) + 3 = 7.
        Dim count As Integer = 1
        System.IO.Directory.CreateDirectory(destFolder)
        For Each f As String In srcFolders
            ' Get the name of the subdirectory,
            ' so it can be created in the destination folder.
            Dim subDirName As String = System.IO.Path.GetFileName(f)
            ' Combine the folder name with the destination folder path
            ' to create a new subdirectory name.
            Dim destSub As String = System.IO.Path.Combine(destFolder, subDirName)
            ' Copy the subdirectory by recursively calling the
            ' CopyFolder method.
            count += CopyFolder(f, destSub)
        Next
        ' Copy the files of this directory to the new folder
        For Each f As String In srcFiles
            ' Get the name of the file,
            ' so it can be copied in the destination folder.
            Dim fileName As String = System.IO.Path.GetFileName(f)
            ' Combine the file name with the destination folder path
            ' to create a new file name.
            Dim destPath As String = System.IO.Path.Combine(destFolder, fileName)
            Try
                System.IO.File.Copy(f, destPath)
                count += 1
            Catch ex As Exception

            End Try
        Next
        Return count
    End Function
End Class
''' <summary>
''' After the argument checks this always answers Binary. It is the catch-all at the end of the
''' detection chain.
''' </summary>
Friend Class BxFileFormatBinaryDetection
    Implements IHexFileFormatDetectionAlgorithm
    Public Function CheckBuffer(ByVal aFileInfo As System.IO.FileInfo, ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As HexFileFormat Implements IHexFileFormatDetectionAlgorithm.CheckBuffer
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        If offset < 0 OrElse offset > buffer.Length - 1 Then Throw New ArgumentOutOfRangeException("offset")
        If length < 0 OrElse length > offset + buffer.Length Then Throw New ArgumentOutOfRangeException("length")
        Return HexFileFormat.Binary
    End Function
End Class
Public Class BxFileFormatDetection
    ''' <summary>
    ''' Only the first 1000 bytes are read for detection. A null, empty or missing path gives
    ''' Unknown.
    ''' </summary>
    Public Shared Function GetHexFileFormat(ByVal filePath As String) As HexFileFormat
        Dim defaultBytesForFormatCheck(999) As Byte

        If String.IsNullOrEmpty(filePath) Then Return HexFileFormat.Unknown
        If Not System.IO.File.Exists(filePath) Then Return HexFileFormat.Unknown

        Dim byteCount As Integer
        Dim result As HexFileFormat
        Dim byteBuffer As Byte()
        byteBuffer = defaultBytesForFormatCheck
        Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            byteCount = fs.Read(byteBuffer, 0, byteBuffer.Length)
            result = GetHexFileFormat(filePath, byteBuffer, 0, byteCount)
            fs.Close()
        End Using
        Return result
    End Function
    ''' <summary>
    ''' Order matters: the first detector that answers other than Unknown wins. The binary detector
    ''' accepts anything, so it must stay last or it would hide every format after it.
    ''' </summary>
    Private Shared Function CreateHexFormatDetectionChain() As ReadOnlyCollection(Of IHexFileFormatDetectionAlgorithm)
        Dim hexFormatDetectors As New List(Of IHexFileFormatDetectionAlgorithm)
        hexFormatDetectors.Add(New BxFileFormatDetectionIntelHexAlgo)
        hexFormatDetectors.Add(New BxFileFormatDetectionMotorolaSRecordAlgo)
        hexFormatDetectors.Add(New BxFileFormatDetectionStraightHexAlgo)
        hexFormatDetectors.Add(New BxFileFormatDetectionTektronixAlgo)
        hexFormatDetectors.Add(New BxFileFormatDetectionTektronixExtendedAlgo)
        hexFormatDetectors.Add(New BxFileFormatDetectionJedecAlgo)
        hexFormatDetectors.Add(New BxFileFormatDetectionAsciiSpace)
        hexFormatDetectors.Add(New BxFileFormatDetectionAsciiHex)
        hexFormatDetectors.Add(New BxFileFormatBinaryDetection())
        Return New ReadOnlyCollection(Of IHexFileFormatDetectionAlgorithm)(hexFormatDetectors)
    End Function
    Private Shared Function GetHexFileFormat(ByVal aFilePath As String, ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As HexFileFormat
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        If offset < 0 OrElse offset > buffer.Length - 1 Then Throw New ArgumentOutOfRangeException("offset")
        If length < 0 OrElse length > offset + buffer.Length Then Throw New ArgumentOutOfRangeException("length")
        Dim result As HexFileFormat = HexFileFormat.Unknown
        ' An empty file is reported as Binary without running the detectors.
        If length = 0 Then Return HexFileFormat.Binary
        Dim hexFormatDetectors As ReadOnlyCollection(Of IHexFileFormatDetectionAlgorithm)
        hexFormatDetectors = CreateHexFormatDetectionChain()
        Dim tesfile As New System.IO.FileInfo(aFilePath)
        Dim i As Integer
        ' The loop stops at the first non-Unknown answer.
        Do Until i = hexFormatDetectors.Count OrElse result <> HexFileFormat.Unknown
            result = hexFormatDetectors(i).CheckBuffer(tesfile, buffer, offset, length)
            i += 1
        Loop
        Return result
    End Function
    ''' <summary>
    ''' The lookup is by extension only, without regard to case. Unlisted extensions give Unknown,
    ''' and no extension maps to StraightHex, AsciiHex or extended Tektronix.
    ''' </summary>
    Public Shared Function GetFileFormatByExtension(ByVal filename As String) As HexFileFormat
        Dim ext As String = System.IO.Path.GetExtension(filename)
        Dim loext As String = ext.ToLower
        Select Case loext

            Case ".bin", "._51", ".rom"
                Return HexFileFormat.Binary
            Case ".ihx", ".hex"
                Return HexFileFormat.Intel
            Case ".mhx", ".s19", ".mcd", ".tcd", ".gcc"
                Return HexFileFormat.Motorola
            Case ".tek"
                Return HexFileFormat.Tektronix
            Case ".jed", ".jdc"
                Return HexFileFormat.Jedec
            Case ".asc"
                Return HexFileFormat.AsciiSpace
        End Select
        Return HexFileFormat.Unknown
    End Function


End Class
End Namespace
