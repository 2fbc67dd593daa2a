#Region " Imports "

Imports System.IO
Imports System.Text
Imports System.Xml

Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Localizer
Imports Bridalio.MCS51.Assembler

#End Region

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Klasse zum im- und exportieren von Systeme
    ''' </summary>
    Partial Public Class BxSystemXmlImExport : Inherits BxBaseXmlImExport

#Region " System "

        ''' <summary>
        ''' A null value is written as an empty string, so every entry has a value attribute, which
        ''' the reader requires.
        ''' </summary>
        Private Shared Sub WriteSystemXmlEntry(ByVal writer As XmlTextWriter, ByVal elementName As String, ByVal value As String)
            If (value Is Nothing) Then
                value = String.Empty
            End If
            writer.WriteStartElement(elementName)
            WriteAttribut(writer, ELEMENT_VALUE, value)
            writer.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Writes one system element with a relative path per child of the project node and saves
        ''' each system to its own file.
        ''' </summary>
        Public Shared Sub WriteSystems(ByVal projectNode As Projectnode, ByVal xmlWriter As XmlTextWriter)

            Dim projectPath As String = Path.GetDirectoryName(projectNode.FileSystemPath)
            Dim tempSystemNode As Systemnode
            Dim systemPath As String
            Dim relativSystemPath As String
            Dim directoryName As String
            Dim startIndex As System.Int32

            For startIndex = 0 To projectNode.Nodes.Count - 1

                ' Every child of the project node must be a Systemnode, or the cast throws.
                tempSystemNode = DirectCast(projectNode.Nodes(startIndex), Systemnode)
                xmlWriter.WriteStartElement(ELEMENT_SYSTEM)
                ' Derived path for systems without a stored path: for a project in Proj and system
                ' text "Main", Proj\Main\Main with the system extension; with text "Board.v2",
                ' ChangeExtension replaces ".v2", giving Proj\Board.v2\Board plus the extension.
                If tempSystemNode.FileSystemPath Is Nothing OrElse tempSystemNode.FileSystemPath.Length = 0 Then
                    'for upgrade from older builds
                    systemPath = Path.Combine(projectPath, tempSystemNode.Text)
                    systemPath = Path.Combine(systemPath, tempSystemNode.Text)
                    systemPath = Path.ChangeExtension(systemPath, Config.SystemFileExtension)
                Else
                    systemPath = tempSystemNode.FileSystemPath
                End If

                ' The directory must exist before WriteSystem creates the file in it.
                directoryName = Path.GetDirectoryName(systemPath)
                If Not Directory.Exists(directoryName) Then
                    Directory.CreateDirectory(directoryName)
                End If

                ' Stored relative to the project folder, so the project folder can be moved as a
                ' whole.
                relativSystemPath = BxPathUtility.AbsoluteToRelativePath(projectPath, systemPath)
                WriteAttribut(xmlWriter, "Path", relativSystemPath)

                ' Each system is written to its own file; the project XML only holds the relative
                ' path.
                WriteSystem(systemPath, tempSystemNode)
                xmlWriter.WriteEndElement()

            Next

        End Sub

        ''' <summary>
        ''' Writes a system file with its chip include, config entries and the Out, Doc and Src
        ''' folder trees, replacing any existing file.
        ''' </summary>
        Private Shared Sub WriteSystem(ByVal filePath As String, ByVal node As Systemnode)

            If node Is Nothing Then
                Throw New ArgumentNullException("systemnode")
            End If

            Dim xmlWriter As New XmlTextWriter(filePath, Encoding.UTF8)
            xmlWriter.Formatting = Formatting.Indented
            xmlWriter.WriteStartDocument()

            xmlWriter.WriteStartElement(ELEMENT_SYSTEM_FOLDER_NAME)
            WriteAttribut(xmlWriter, ELEMENT_NAME, node.Text)

            ' Without a chip, no include path is written and loading falls back to the default
            ' 8052.
            If Not (node.Chip Is Nothing) Then
                WriteAttribut(xmlWriter, "include_file_path", node.Chip.IncludeFile)
            End If
            WriteAttribut(xmlWriter, ELEMENT_EXPANDED, node.IsExpanded)
            WriteAttribut(xmlWriter, ELEMENT_C_SYSTEM, node.IsCSystem)

            xmlWriter.WriteStartElement(ELEMENT_CONFIG)
            ' Nodes(0) is taken to be the config node; its expanded state is restored through the
            ' same index on load.
            WriteAttribut(xmlWriter, ELEMENT_EXPANDED, node.Nodes(0).IsExpanded)
            'Hier kommenm die werte, die aus der Oberfläche ŕndbar sind [Vereinfachung]
            WriteSystemXmlEntry(xmlWriter, ELEMENT_FREQUENCY, CStr(node.Config.Frequency))
            WriteSystemXmlEntry(xmlWriter, ELEMENT_FREQUENCY_DIVIDER, CStr(node.Config.FrequencyDivider))
            WriteSystemXmlEntry(xmlWriter, ELEMENT_CREATE_LIBRARY, CStr(node.Config.CreateLibrary))
            ' Stored as an integer and read back with CType at load, so the enum values must stay
            ' stable.
            WriteSystemXmlEntry(xmlWriter, ELEMENT_USED_COMPILER, CStr(CType(node.Config.UsedCompiler, Integer)))

            WriteSystemXmlEntry(xmlWriter, ELEMENT_XDATA_INITIALISATION_FILE, node.Config.XDataInitializationFile)
            WriteSystemXmlEntry(xmlWriter, ELEMENT_USE_XDATA_INITIALISATION_FILE, CStr(node.Config.UseXDataInitializationFile))

            WriteSystemXmlEntry(xmlWriter, ELEMENT_MEMORY_SIZE, CStr(node.Config.MemorySize))
            WriteSystemXmlEntry(xmlWriter, ELEMENT_CREATE_CALLGRAPH_LOG_FILE, CStr(node.Config.CreateCallGraphLogFile))
            WriteSystemXmlEntry(xmlWriter, ELEMENT_XRAM_OFFSET, CStr(node.Config.XRamOffset))
            WriteSystemXmlEntry(xmlWriter, ELEMENT_XRAM_SIZE, CStr(node.Config.XRamSize))
            WriteSystemXmlEntry(xmlWriter, ELEMENT_BX_C51_ABORT_LEVEL, CStr(node.Config.BxC51AbortLevel))

            WriteSystemXmlEntry(xmlWriter, ELEMENT_CREATE_PPOUT, CStr(node.Config.BxAsmPPOut))
            WriteSystemXmlEntry(xmlWriter, ELEMENT_SDCC_LINKER_FILE, node.Config.SdccLinkerArguments)

            WriteSystemXmlEntry(xmlWriter, ELEMENT_OVERWRITES_ENABLED, CStr(node.Config.OverwritesEnabled))
            WriteSystemXmlEntry(xmlWriter, ELEMENT_CODE_SEGMENTS_OVERWRITES, node.Config.CodeSegementOverwrites)

            WriteSystemXmlEntry(xmlWriter, ELEMENT_CREATE_PREPROZESSOR_OUTPUT, CStr(node.Config.CreatePreprozessorOutput))
            WriteSystemXmlEntry(xmlWriter, ELEMENT_CREATE_MACRO_DUMP, CStr(node.Config.CreateDumpOfAllPreprocessorMacros))

            WriteSystemXmlEntry(xmlWriter, ELEMENT_CREATE_DUMP_GOLDPARSER, CStr(node.Config.CreateGoldparserDump))
            WriteSystemXmlEntry(xmlWriter, ELEMENT_C51_DEBUG_FLAG, CStr(node.Config.C51DebugFlag))

            WriteSystemXmlEntry(xmlWriter, ELEMENT_BL51_NO_DEFAULT_LIBS, CStr(node.Config.BL51NoDefaultLibs))
            WriteSystemXmlEntry(xmlWriter, ELEMENT_DO_NOT_SHOW_WARNINGS, CStr(node.Config.DoNotShowWarnings))

            xmlWriter.WriteEndElement()

            xmlWriter.WriteStartElement(ELEMENT_OUT_FILE_NODE)
            WriteAttribut(xmlWriter, ELEMENT_EXPANDED, node.Out.IsExpanded)
            WriteFolder(xmlWriter, node.Out)
            xmlWriter.WriteEndElement()

            xmlWriter.WriteStartElement(ELEMENT_DOC_FILE_NODE)
            WriteAttribut(xmlWriter, ELEMENT_EXPANDED, node.Doc.IsExpanded)
            WriteFolder(xmlWriter, node.Doc)
            xmlWriter.WriteEndElement()

            xmlWriter.WriteStartElement(ELEMENT_SRC_FILE_NODE)
            WriteAttribut(xmlWriter, ELEMENT_EXPANDED, node.Src.IsExpanded)
            WriteFolder(xmlWriter, node.Src)
            xmlWriter.WriteEndElement()

            xmlWriter.WriteEndElement()
            xmlWriter.Close()

        End Sub

        ''' <summary>
        ''' Writes the folder tree recursively, storing names only; on load they are combined with
        ''' the parent folder's path, so the names must match the disk.
        ''' </summary>
        Private Shared Sub WriteFolder(ByVal writer As XmlTextWriter, ByVal folder As Foldernode)

            If writer Is Nothing Then
                Throw New ArgumentNullException("xmlWriter")
            End If

            If folder Is Nothing Then
                Throw New ArgumentNullException("folder")
            End If

            ' Folders are created on disk when saving, even if they are empty.
            If Not Directory.Exists(folder.FileSystemPath) Then
                Directory.CreateDirectory(folder.FileSystemPath)
            End If

            Dim nodeIndex As Integer
            'Hier wird anhand des objektes die node angesteuert -> abspeichern im xml nach dem ElementNamen [ok]
            Dim tempFolder As Foldernode
            Dim tempNode As BaseFileSystemNode

            For nodeIndex = 0 To folder.Nodes.Count - 1

                tempNode = TryCast(folder.Nodes(nodeIndex), BaseFileSystemNode)

                If TypeOf folder.Nodes(nodeIndex) Is Foldernode Then
                    ' A non-project folder is left out together with its whole subtree.
                    If Not tempNode.IsNonProjectFile Then
                        writer.WriteStartElement(ELEMENT_FOLDER_NODE)
                        ' Only the node text is stored, so it must equal the folder name on disk.
                        WriteAttribut(writer, ELEMENT_NAME, folder.Nodes(nodeIndex).Text)
                        WriteAttribut(writer, ELEMENT_EXPANDED, folder.Nodes(nodeIndex).IsExpanded)

                        tempFolder = DirectCast(folder.Nodes(nodeIndex), Foldernode)
                        WriteFolder(writer, tempFolder)

                        writer.WriteEndElement()
                    End If
                ElseIf TypeOf folder.Nodes(nodeIndex) Is FileNode AndAlso Not tempNode.IsNonProjectFile Then
                    writer.WriteStartElement(ELEMENT_FILE_NODE)
                    WriteAttribut(writer, ELEMENT_NAME, folder.Nodes(nodeIndex).Text)
                    writer.WriteEndElement()
                End If

            Next
        End Sub

        ''' <summary>
        ''' Adds the file named in the element to the parent folder; fileMissing is set for a
        ''' missing file and cleared for one that is added.
        ''' </summary>
        Private Shared Sub ReadFileNode(ByVal manager As BxProjectmanager, ByVal xmlReader As XmlTextReader, ByVal parentFolder As Foldernode, ByRef fileMissing As Boolean)

            Dim fileName As String
            Dim stopwatch As New BxStopWatch()

            Dim addedFileNode As FileNode

            stopwatch.Start()

            Try

                ' A file entry without attributes ends the folder read through the handler in
                ' ReadFolder.
                If Not xmlReader.HasAttributes Then
                    Throw New InvalidDataException("unable to locate file attributes.")
                End If

                Dim tempFileName As String = ReadAttribut(xmlReader, ELEMENT_NAME)
                ' File names are relative to the parent folder's path.
                fileName = Path.Combine(parentFolder.FileSystemPath, tempFileName)

                ' A missing file is reported and left out of the tree, so it is dropped at the
                ' next save.
                If Not File.Exists(fileName) Then
                    fileMissing = True
                    MsgBox(String.Format(StringProvider.Strings.ProjectManager.Messages.UnableToLoadFileXItWillBeRemoved, fileName), MsgBoxStyle.Critical, My.Application.Info.ProductName)
                    Return
                End If

                addedFileNode = parentFolder.AddFileNode(fileName, manager.GetImageIndex(fileName))
                ' The locked state follows from the image index chosen by the project manager.
                addedFileNode.Locked = (addedFileNode.ImageIndex = NodeImageIndex.Locked)

                fileMissing = False

            Finally

                If Not stopwatch Is Nothing Then
                    BxPsLog.TryWriteDebugLine(stopwatch.ElapsedTime, "Reading file node '{0}'.", fileName)
                End If

            End Try

        End Sub

        Public Shared Function ImportSystemFromXml(ByVal manager As BxProjectmanager, ByVal systemPath As String) As Systemnode

            If (systemPath Is Nothing) Then
                Throw New ArgumentNullException("systemPath")
            End If

            If Not File.Exists(systemPath) Then
                Throw New FileNotFoundException(systemPath)
            End If

            ' The system node keeps an absolute path; folder and file names in the XML are
            ' combined with it.
            systemPath = Path.GetFullPath(systemPath)

            Dim mcs51 As BxMcs51Chip

            Dim systemNode As Systemnode = Nothing
            Dim fi As System.IO.FileStream
            Dim sr As StreamReader
            Dim value As String
            Dim mcs51key As String
            Dim include As String
            Dim defaultSystem As Boolean
            Dim addSystemToCompilation As Boolean
            Dim reader As XmlTextReader
            fi = New FileStream(systemPath, FileMode.Open, FileAccess.Read)

            Try

                ' An empty file is rejected with a clear message and not passed to the XML parser.
                If fi.Length = 0 Then
                    Throw New InvalidDataException("system file is empty.")
                End If

                sr = New StreamReader(fi, Encoding.UTF8)

                Try

                    reader = New XmlTextReader(sr)
                    ' External DTDs and entities referenced by the file are not fetched.
                    reader.XmlResolver = Nothing

                    While reader.Read()

                        If reader.NodeType = XmlNodeType.Element AndAlso reader.Name = ELEMENT_SYSTEM_FOLDER_NAME Then

                            If Not reader.HasAttributes Then
                                Throw New InvalidDataException("unable to locate system attributes.")
                            End If

                            value = ReadAttribut(reader, ELEMENT_NAME)
                            mcs51key = ReadAttribut(reader, ELEMENT_INCLUDE_FILE_PATH)

                            If Not String.IsNullOrEmpty(mcs51key) Then
                                mcs51 = DirectCast(BxMcs51ChipManufacturerList.GetInstance().GetChipByIncludePath(mcs51key, False), BxMcs51Chip)
                            End If

                            Try
                                include = ReadAttribut(reader, ELEMENT_ADD_INCLUDE_FILE)
                                ' The comparison is case-sensitive, so only "true" enables
                                ' compilation; if reading either attribute fails, the system is
                                ' not added.
                                addSystemToCompilation = ReadAttribut(reader, ELEMENT_C_SYSTEM).Equals("true")
                            Catch ex As Exception
                                addSystemToCompilation = False
                            End Try

                            ' Without a usable include path, the chip falls back to the default
                            ' 8052 until the include scan below finds a better match.
                            If (mcs51 Is Nothing) Then
                                defaultSystem = True
                                mcs51 = BxMcs51ChipManufacturerList.GetInstance().Default8052
                            End If

                            ' The node is built before the config is read; the Config values are
                            ' filled in below.
                            systemNode = New Systemnode(addSystemToCompilation, value, systemPath, mcs51, False)
                            If ReadAttribut(reader, ELEMENT_EXPANDED).Equals("true") Then
                                systemNode.Expand()
                            End If

                            ' This loop reads to the end of the document, so the outer loop ends
                            ' after it and only the first system element of a file is processed.
                            While reader.Read()

                                If reader.NodeType = XmlNodeType.Element AndAlso reader.Name = ELEMENT_CONFIG Then

                                    If Not reader.HasAttributes Then
                                        Throw New InvalidDataException("unable to locate config attributes.")
                                    End If

                                    If ReadAttribut(reader, ELEMENT_EXPANDED).Equals("true") Then
                                        ' Same index as used when writing the config element.
                                        systemNode.Nodes(0).Expand()
                                    End If

                                    ' Both tests are needed: the loop ends at the end tag of
                                    ' Config and not at the end tag of a single entry.
                                    While reader.Read() AndAlso (reader.NodeType <> XmlNodeType.EndElement OrElse reader.Name <> ELEMENT_CONFIG)

                                        With systemNode.Config

                                            Select Case reader.NodeType

                                                ' Whitespace and text between the entries are
                                                ' skipped.
                                                Case XmlNodeType.Element
                                                    ' Every config entry must carry its value attribute;
                                                    ' WriteSystemXmlEntry always writes one.
                                                    If Not reader.HasAttributes Then
                                                        Throw New InvalidDataException("unable to locate value.")
                                                    End If

                                                    ' Unknown entry names are ignored, so files with
                                                    ' more or fewer entries still load.
                                                    Select Case reader.Name

                                                        Case ELEMENT_FREQUENCY
                                                            ' Written with CStr and read with Double.Parse, both
                                                            ' in the current culture, so the decimal separator
                                                            ' must be the same on save and load.
                                                            .Frequency = Double.Parse(ReadAttribut(reader, ELEMENT_VALUE))

                                                        Case ELEMENT_FREQUENCY_DIVIDER
                                                            .FrequencyDivider = CInt(ReadAttribut(reader, ELEMENT_VALUE))

                                                        Case ELEMENT_MEMORY_SIZE
                                                            .MemorySize = CInt(ReadAttribut(reader, ELEMENT_VALUE))

                                                        Case ELEMENT_CREATE_LIBRARY
                                                            .CreateLibrary = CBool(ReadAttribut(reader, ELEMENT_VALUE))

                                                        Case ELEMENT_USED_COMPILER
                                                            ' The compiler is stored as the enum's integer
                                                            ' value, so renumbering BxCompilerType changes the
                                                            ' meaning of saved files.
                                                            .UsedCompiler = CType(CInt(ReadAttribut(reader, ELEMENT_VALUE)), BxCompilerType)

                                                        Case ELEMENT_CREATE_CALLGRAPH_LOG_FILE
                                                            .CreateCallGraphLogFile = CBool(ReadAttribut(reader, ELEMENT_VALUE))

                                                        Case ELEMENT_CREATE_PREPROZESSOR_OUTPUT
                                                            .CreatePreprozessorOutput = CBool(ReadAttribut(reader, ELEMENT_VALUE))

                                                        Case ELEMENT_DO_NOT_SHOW_WARNINGS
                                                            .DoNotShowWarnings = CBool(ReadAttribut(reader, ELEMENT_VALUE))

                                                        Case ELEMENT_XRAM_OFFSET
                                                            .XRamOffset = CInt(ReadAttribut(reader, ELEMENT_VALUE))

                                                        Case ELEMENT_XRAM_SIZE
                                                            .XRamSize = CInt(ReadAttribut(reader, ELEMENT_VALUE))

                                                        Case ELEMENT_CREATE_MACRO_DUMP
                                                            .CreateDumpOfAllPreprocessorMacros = CBool(ReadAttribut(reader, ELEMENT_VALUE))

                                                        Case ELEMENT_CREATE_DUMP_GOLDPARSER
                                                            .CreateGoldparserDump = CBool(ReadAttribut(reader, ELEMENT_VALUE))

                                                        Case ELEMENT_BX_C51_ABORT_LEVEL
                                                            .BxC51AbortLevel = CInt(ReadAttribut(reader, ELEMENT_VALUE))

                                                        Case ELEMENT_SDCC_LINKER_FILE
                                                            .SdccLinkerArguments = ReadAttribut(reader, ELEMENT_VALUE)

                                                        Case ELEMENT_CODE_SEGMENTS_OVERWRITES
                                                            .CodeSegementOverwrites = ReadAttribut(reader, ELEMENT_VALUE)

                                                        Case ELEMENT_OVERWRITES_ENABLED
                                                            .OverwritesEnabled = CBool(ReadAttribut(reader, ELEMENT_VALUE))

                                                        Case ELEMENT_C51_DEBUG_FLAG
                                                            .C51DebugFlag = CBool(ReadAttribut(reader, ELEMENT_VALUE))

                                                        Case ELEMENT_BL51_NO_DEFAULT_LIBS
                                                            .BL51NoDefaultLibs = CBool(ReadAttribut(reader, ELEMENT_VALUE))

                                                        Case ELEMENT_CREATE_PPOUT
                                                            .BxAsmPPOut = CBool(ReadAttribut(reader, ELEMENT_VALUE))

                                                        Case ELEMENT_XDATA_INITIALISATION_FILE
                                                            .XDataInitializationFile = ReadAttribut(reader, ELEMENT_VALUE)

                                                        Case ELEMENT_USE_XDATA_INITIALISATION_FILE
                                                            .UseXDataInitializationFile = CBool(ReadAttribut(reader, ELEMENT_VALUE))

                                                    End Select

                                            End Select

                                        End With

                                    End While

                                ElseIf reader.NodeType = XmlNodeType.Element AndAlso reader.Name = ELEMENT_OUT_FILE_NODE Then

                                    If Not reader.HasAttributes Then
                                        Throw New InvalidDataException("unable to locate system attributes.")
                                    End If

                                    If ReadAttribut(reader, ELEMENT_EXPANDED).Equals("true") Then
                                        systemNode.Out.Expand()
                                    End If

                                    ' ReadAttribut may leave the reader on an attribute, and
                                    ' IsEmptyElement is only meaningful on the element itself, so
                                    ' the reader is moved back first.
                                    reader.MoveToElement()

                                    ' The Out element must be an element node with children before
                                    ' ReadFolder is entered; a self-closing element has no end
                                    ' tag, so ReadFolder would read past it into the following
                                    ' siblings.
                                    If Not reader.IsEmptyElement Then
                                        ReadFolder(manager, reader, systemNode.Out)
                                    End If

                                ElseIf reader.NodeType = XmlNodeType.Element AndAlso reader.Name = ELEMENT_DOC_FILE_NODE Then

                                    If Not reader.HasAttributes Then
                                        Throw New InvalidDataException("unable to locate system attributes.")
                                    End If

                                    If ReadAttribut(reader, ELEMENT_EXPANDED).Equals("true") Then
                                        systemNode.Doc.Expand()
                                    End If

                                    reader.MoveToElement()

                                    If Not reader.IsEmptyElement Then
                                        ReadFolder(manager, reader, systemNode.Doc)
                                    End If

                                ElseIf reader.NodeType = XmlNodeType.Element AndAlso reader.Name = ELEMENT_SRC_FILE_NODE Then

                                    If Not reader.HasAttributes Then
                                        Throw New InvalidDataException("unable to locate system attributes.")
                                    End If

                                    If ReadAttribut(reader, ELEMENT_EXPANDED).Equals("true") Then
                                        systemNode.Src.Expand()
                                    End If

                                    reader.MoveToElement()

                                    If Not reader.IsEmptyElement Then
                                        ReadFolder(manager, reader, systemNode.Src)
                                    End If

                                End If

                            End While

                        End If

                    End While

                    reader.Close()

                Finally

                    If (Not sr Is Nothing) Then
                        sr.Dispose()
                    End If

                End Try

            Finally

                If (Not fi Is Nothing) Then
                    fi.Dispose()
                End If

            End Try

            ' The chip is derived again from the include files of the assembler entry file and
            ' overrides the value read from the system file.
            Dim preprocessor As New BxPreprocessor()
            ' An include that is open in a modified editor is read from the editor.
            AddHandler preprocessor.RequestOfFile, AddressOf manager.OnPreprocessorFileRequest
            Dim filePath = systemNode.GetAssemblerEntryFile()

            ' Without an entry file, the chip from the file attribute or the default stays in
            ' place.
            If Not String.IsNullOrEmpty(filePath) Then

                Try
                    preprocessor.Start(filePath, False)

                    Dim helperPairList As New BxChipIncludePairList()
                    Dim manufacturerList = BxMcs51ChipManufacturerList.GetInstance()
                    Dim systemChip As BxMcs51Chip

                    For Each info As BxIncludeFileInfo In preprocessor.IncludeList

                        ' Includes that match no known chip are ignored.
                        systemChip = DirectCast(manufacturerList.GetChipByIncludePath(info.IncludePath, True), BxMcs51Chip)

                        If (Not systemChip Is Nothing) Then
                            helperPairList.Add(info, systemChip)
                        End If

                    Next

                    ' With no matching include, the chip stays as set above.
                    If helperPairList.Count > 0 Then

                        'Single include, that's easy
                        If helperPairList.Count = 1 Then
                            systemNode.Chip = helperPairList(0).Chip

                        ElseIf helperPairList.Count > 1 Then
                            'more than one include

                            'first well check if some chips are part of groups
                            helperPairList.RemoveMultipleIncludesForSameChip()

                            If (helperPairList.Count = 1) Then
                                systemNode.Chip = helperPairList(0).Chip
                            Else
                                Using controllerDialog As New BxChooseControllerDialog()
                                    'else let the user choose which to use
                                    controllerDialog.IncludeChipList = helperPairList
                                    controllerDialog.ShowDialog()
                                    ' The dialog lists this same pair list, so its selected index
                                    ' addresses it directly.
                                    systemNode.Chip = helperPairList(controllerDialog.SelectedIndex).Chip
                                End Using
                            End If

                        End If

                    End If

                Catch ex As Exception
                End Try
            End If

            Return systemNode

        End Function

        ''' <summary>
        ''' Reads folder and file entries into parentFolder until the end tag of the current folder,
        ''' of Out, Doc or Src, or of the system.
        ''' </summary>
        Private Shared Sub ReadFolder(ByVal manager As BxProjectmanager, ByVal xmlReader As XmlTextReader, ByVal parentFolder As Foldernode)

            If xmlReader Is Nothing Then
                Throw New ArgumentNullException("xmlReader")
            End If

            If parentFolder Is Nothing Then
                Throw New ArgumentNullException("parentFolder")
            End If

            Dim projectFileMissing As Boolean
            Dim tempFolder As Foldernode
            Dim tempFolderName As String
            Dim folderName As String

            BxPsLog.TryWriteDebugLine("- {0}", parentFolder.FileSystemPath)

            Try

                While xmlReader.Read()

                    If xmlReader.NodeType = XmlNodeType.Element AndAlso xmlReader.Name = ELEMENT_FOLDER_NODE Then

                        If Not xmlReader.HasAttributes Then
                            Throw New InvalidDataException("unable to locate folder attributes.")
                        End If

                        tempFolderName = ReadAttribut(xmlReader, ELEMENT_NAME)
                        folderName = Path.Combine(parentFolder.FileSystemPath, tempFolderName)

                        ' Check if folder exists.
                        If Not Directory.Exists(folderName) Then
                            ' A missing folder is reported and not added, so it is dropped with its
                            ' entries at the next save.
                            projectFileMissing = True
                            tempFolder = Nothing
                            MsgBox(String.Format(StringProvider.Strings.ProjectManager.Messages.UnableToLoadFileXItWillBeRemoved, folderName), MsgBoxStyle.Critical, My.Application.Info.ProductName)
                        Else

                            ' Add new folder node.
                            tempFolder = parentFolder.AddFolderNode(folderName)
                            projectFileMissing = False
                        End If

                        If ReadAttribut(xmlReader, ELEMENT_EXPANDED).Equals("true") AndAlso (Not tempFolder Is Nothing) Then
                            tempFolder.Expand()
                        End If

                        xmlReader.MoveToElement()

                        ' Recursion consumes the folder's content up to its own end tag; a
                        ' self-closing folder element has none and is not entered. The content of
                        ' a missing folder is passed over up to its end tag.
                        If Not xmlReader.IsEmptyElement AndAlso Not tempFolder Is Nothing AndAlso tempFolder.IsFileSystemSynchronisationValid() Then
                            ReadFolder(manager, xmlReader, tempFolder)
                        ElseIf Not xmlReader.IsEmptyElement AndAlso projectFileMissing Then
                            Dim depth As Integer = xmlReader.Depth
                            Do While xmlReader.Read() AndAlso xmlReader.Depth > depth
                            Loop
                        End If

                    ElseIf xmlReader.NodeType = XmlNodeType.Element AndAlso xmlReader.Name = ELEMENT_FILE_NODE Then

                        ReadFileNode(manager, xmlReader, parentFolder, projectFileMissing)

                    ElseIf xmlReader.NodeType = XmlNodeType.EndElement Then

                        ' End of a nested folder; returns to the recursive ReadFolder call for the
                        ' parent folder.
                        If xmlReader.Name = ELEMENT_FOLDER_NODE Then

                            ' End of folder reached. Return to calling handler.
                            Exit While

                        ElseIf xmlReader.Name = ELEMENT_SRC_FILE_NODE OrElse xmlReader.Name = ELEMENT_DOC_FILE_NODE OrElse xmlReader.Name = ELEMENT_OUT_FILE_NODE Then

                            ' End of the Out, Doc or Src element; control returns to
                            ' ImportSystemFromXml, whose loop continues with the next sibling.
                            Return

                        ElseIf xmlReader.Name = ELEMENT_SYSTEM_FOLDER_NAME Then

                            ' End of system reached. Return to calling handler.
                            Return

                        ElseIf xmlReader.Name = ELEMENT_PROJECT_FOLDER_NAME OrElse xmlReader.Name = ELEMENT_SYSTEM_FOLDER_NAME Then

                            ' End of project reached. Return to calling handler.
                            Return

                        End If

                    End If

                End While

            Catch ex As Exception
                ' Any read error ends this folder level with a message; nodes added so far stay in
                ' the tree, and the caller continues from the reader's current position.
                MsgBox("Unable to read the folder structure of the system.", MsgBoxStyle.Critical, My.Application.Info.ProductName)
            End Try

        End Sub

#End Region

    End Class

End Namespace
