Option Strict On
Option Explicit On
Option Infer Off

#Region " Imports "

Imports System.Xml
Imports System.IO

Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Windows.Forms

#End Region

Namespace Bridalio.Progstudio
    ''' <summary>
    ''' Writes and reads the project file. A Project element carries Name, Expanded and
    ''' ActiveSystemIndex, followed by OpenSources, Unsederware, Watchlist, SymbolList, Channels and
    ''' the systems.
    ''' </summary>
    Public Class BxProjectXmlImExport
        Inherits BxBaseXmlImExport

        Public Sub New()
        End Sub

#Region " Export "

        ''' <summary>
        ''' Throws when the manager has no project. The file at projectPath is created or
        ''' overwritten.
        ''' </summary>
        Public Shared Sub ExportProjectToXml(ByVal projectPath As String, ByVal manager As BxProjectmanager, ByVal ListOfOpenFiles As IList(Of String))

            If manager.Project Is Nothing Then
                Throw New ArgumentNullException(My.Resources.Messages.ErrorProjectOfProjectManagerIsNothing)
            End If

            ' -1 marks "no active system". On import, only a value of 0 or more is applied.
            Dim iActiveSystemIndex As Int32 = -1
            Dim ActiveSystem As Systemnode = manager.Project.GetActiveSystem()
            If ActiveSystem IsNot Nothing Then
                ' Index among sibling tree nodes. Import uses it as the position in the project's
                ' systems.
                iActiveSystemIndex = ActiveSystem.Index
            End If

            ' The folder of the project's own path is created, since the writer fails on a missing
            ' directory.
            Dim strFullProjectPath As String = Path.GetDirectoryName(manager.Project.FileSystemPath)
            If Not Directory.Exists(strFullProjectPath) Then
                Directory.CreateDirectory(strFullProjectPath)
            End If

            Dim xmlWriter As New XmlTextWriter(projectPath, System.Text.Encoding.UTF8)
            Try
                xmlWriter.WriteStartDocument()
                xmlWriter.Formatting = Formatting.Indented
                xmlWriter.WriteStartElement("Project")

                ' XmlWriter allows attributes only before any child content, so all three
                ' attributes must come before the list and system writers. Written after them,
                ' they throw InvalidOperationException.
                WriteAttribut(xmlWriter, "Name", manager.Project.Name)
                ' CStr of a Boolean gives "True" or "False", which Boolean.Parse reads back.
                WriteAttribut(xmlWriter, "Expanded", CStr(manager.Project.IsExpanded))
                WriteAttribut(xmlWriter, "ActiveSystemIndex", CStr(iActiveSystemIndex))

                WriteListOfOpenFiles(ListOfOpenFiles, xmlWriter, strFullProjectPath)

                WriteSystemLists(manager, xmlWriter)

                WriteChannelList(manager, xmlWriter)

                BxSystemXmlImExport.WriteSystems(manager.Project, xmlWriter)

                xmlWriter.WriteEndElement() ' Project
            Finally
                ' The writer is closed even when a write throws, releasing the file. Content
                ' written so far may remain.
                xmlWriter.Close()
            End Try

        End Sub

        ''' <summary>
        ''' This overload writes only the attributes and the systems: no open files, symbol lists or
        ''' channels. Name comes from Text, not TreeNode.Name.
        ''' </summary>
        Public Shared Sub ExportProjectToXml(ByVal projectPath As String, ByVal project As Projectnode)
            If project Is Nothing Then
                Throw New ArgumentNullException("project")
            End If

            Dim iActiveSystemIndex As Int32 = -1
            Dim ActiveSystem As Systemnode = project.GetActiveSystem()
            If ActiveSystem IsNot Nothing Then
                iActiveSystemIndex = ActiveSystem.Index
            End If

            Dim strFullProjectPath As String = Path.GetDirectoryName(project.FileSystemPath)
            If Not Directory.Exists(strFullProjectPath) Then
                Directory.CreateDirectory(strFullProjectPath)
            End If

            Using xmlWriter As New XmlTextWriter(projectPath, System.Text.Encoding.UTF8)
                xmlWriter.WriteStartDocument()
                xmlWriter.Formatting = Formatting.Indented
                xmlWriter.WriteStartElement("Project")

                WriteAttribut(xmlWriter, "Name", project.Text)
                WriteAttribut(xmlWriter, "Expanded", CStr(project.IsExpanded))
                WriteAttribut(xmlWriter, "ActiveSystemIndex", CStr(iActiveSystemIndex))

                BxSystemXmlImExport.WriteSystems(project, xmlWriter)

                xmlWriter.WriteEndElement()
                xmlWriter.Close()
            End Using
        End Sub

        ''' <summary>
        ''' Files that no longer exist are skipped. An empty list gives an empty OpenSources
        ''' element.
        ''' </summary>
        Private Shared Sub WriteListOfOpenFiles(ByVal openfiles As IList(Of String), ByVal writer As XmlTextWriter, ByVal rootPrjFolder As String)

            writer.WriteStartElement("OpenSources")

            ' Example: with root C:\Prj, C:\Prj\src\main.asm would be stored relative to the root,
            ' for instance as src\main.asm.
            For Each fileName As String In openfiles
                If File.Exists(fileName) Then
                    Dim relPath As String = BxPathUtility.AbsoluteToRelativePath(rootPrjFolder, fileName)
                    writer.WriteStartElement("File")
                    WriteAttribut(writer, "Path", relPath)
                    writer.WriteEndElement() 'File
                End If

            Next

            writer.WriteEndElement()
        End Sub


        ''' <summary>
        ''' Each list is requested by number: 1 for Unsederware, 2 for Watchlist, 3 for SymbolList.
        ''' The import side maps the same element names to the same numbers.
        ''' </summary>
        Private Shared Sub WriteSystemLists(ByVal manager As BxProjectmanager, ByVal writer As XmlTextWriter)
            Dim listWriterArgument As WatchlistEventArgs

            ' Unsederwaremenge
            writer.WriteStartElement("Unsederware")
            listWriterArgument = New WatchlistEventArgs(1)
            manager.OnRequestListOfSymbols(listWriterArgument)
            For index As Int32 = 0 To listWriterArgument.List.Count - 1
                writer.WriteStartElement("Symbol")
                WriteAttribut(writer, "Name", listWriterArgument.List(index))
                writer.WriteEndElement()
            Next
            writer.WriteEndElement()

            'Beobachtungswatchausdrücke
            writer.WriteStartElement("Watchlist")
            listWriterArgument = New WatchlistEventArgs(2)
            manager.OnRequestListOfSymbols(listWriterArgument)
            For index As Int32 = 0 To listWriterArgument.List.Count - 1
                writer.WriteStartElement("Symbol")
                WriteAttribut(writer, "Name", listWriterArgument.List(index))
                writer.WriteEndElement()
            Next
            writer.WriteEndElement()

            'Symboliste
            writer.WriteStartElement("SymbolList")
            listWriterArgument = New WatchlistEventArgs(3)
            manager.OnRequestListOfSymbols(listWriterArgument)
            For index As Int32 = 0 To listWriterArgument.List.Count - 1
                writer.WriteStartElement("Symbol")
                WriteAttribut(writer, "Name", listWriterArgument.List(index))
                writer.WriteEndElement()
            Next
            writer.WriteEndElement()
        End Sub

        Private Shared Sub WriteChannelList(ByVal manager As BxProjectmanager, ByVal writer As XmlTextWriter)
            Dim channellistevent As New StringListEventArgs()
            manager.OnRequestListOfChannels(channellistevent)

            writer.WriteStartElement("Channels")
            For Each channel As String In channellistevent.List
                writer.WriteStartElement("Channel")
                WriteAttribut(writer, "Name", channel)
                writer.WriteEndElement()
            Next
            writer.WriteEndElement()
        End Sub

#End Region

#Region " Import "

        ''' <summary>
        ''' Returns Nothing when no Project element is found or when reading throws, after showing a
        ''' message. If several Project elements occur, each is imported and finished, and the last
        ''' one is returned.
        ''' </summary>
        Public Shared Function ImportProjectFromXml(ByVal manager As BxProjectmanager, ByVal projectPath As String) As Projectnode

            Dim mainprj As Projectnode

            ' The reader is opened outside the Try, so a missing or locked project file throws to
            ' the caller instead of showing a message.
            Using sReader As New StreamReader(projectPath, System.Text.Encoding.UTF8)

                Using xmlReader As XmlReader = XmlReader.Create(sReader, GetXmlReaderSettings())

                    Try
                        While xmlReader.Read()
                            Select Case xmlReader.NodeType
                                Case XmlNodeType.XmlDeclaration
                                    '' in dieser Version bisher noch nichts an allgemeinen Dingen der xml Datei-Struktur
                                Case XmlNodeType.Element
                                    ' Only this top-level name is matched case-insensitively.
                                    ' Child element names in ImportProjecteElement and the list
                                    ' readers are compared case-sensitively.
                                    If String.Compare(xmlReader.Name, "Project", True) = 0 Then
                                        mainprj = ImportProjecteElement(xmlReader, manager, projectPath)
                                        If mainprj IsNot Nothing Then

                                            FinishProjectImport(manager, mainprj)

                                        End If

                                    End If
                            End Select
                        End While
                    Catch ioe As InvalidOperationException
                        MsgBox(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Messages.LoadingFailedBecauseOfAnIOError, MsgBoxStyle.Critical)
                        mainprj = Nothing
                    Catch xmle As XmlException
                        MsgBox(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Messages.UnabletoreadProjectformat, MsgBoxStyle.Critical)
                        mainprj = Nothing
                    Catch ide As InvalidDataException
                        MsgBox(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Messages.ProjectLoadingFailedBecauseSystemXmlFileIsEmpty, MsgBoxStyle.Critical, My.Application.Info.ProductName)
                        mainprj = Nothing
                    Catch ex As Exception
                        MsgBox(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Messages.LoadingFailedBecauseOfUnhandledException, MsgBoxStyle.Critical)
                        mainprj = Nothing
                    End Try
                End Using
            End Using

            Return mainprj
        End Function

        ''' <summary>
        ''' Performs actions to make a project ready to be used.
        ''' </summary>
        ''' <param name="manager">The parent project manager.</param>
        ''' <param name="mainprj">The project to finish import.</param>
        Private Shared Sub FinishProjectImport(ByVal manager As BxProjectmanager, ByVal mainprj As Projectnode)

            ' The stopwatch may be Nothing, hence the checks in the Finally blocks.
            Dim importPrjFileStopWatch As BxStopWatch = BxPsLog.TryBeginDebugTimeMeasure("Project import required {0} miliseconds!")

            Try

                mainprj.RefreshProjectLabel()

                ' With no active system restored, the last system becomes active.
                If mainprj.GetActiveSystem Is Nothing AndAlso mainprj.SystemCount > 0 Then
                    mainprj(mainprj.SystemCount - 1).Active = True
                End If

                If manager.TryToLoadMainAsmIfNoFilesAreOpen AndAlso mainprj.Nodes.Count > 0 Then
                    Dim actSystem As Systemnode = mainprj.GetActiveSystem()

                    If actSystem IsNot Nothing Then

                        Dim strActAsmLSTFile As String = Path.Combine(actSystem.Src.FileSystemPath, "main.lst")

                    End If
                End If

            Finally
                If importPrjFileStopWatch IsNot Nothing Then
                    importPrjFileStopWatch.Stop()
                    BxPsLog.TryWriteDebugLine(importPrjFileStopWatch.ElapsedTime, "Project finish import required {0} miliseconds!")
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Attributes are read first while the reader still sits on the Project element. The loop
        ''' below moves it away. Lists are handed to the manager only after the whole element is
        ''' read.
        ''' </summary>
        Private Shared Function ImportProjecteElement(ByVal reader As XmlReader, ByVal manager As BxProjectmanager, ByVal projectPath As String) As Projectnode
            Dim x As BxStopWatch = BxPsLog.TryBeginDebugTimeMeasure("ImportProjecteElement required {0} seconds!")

            Dim strPrjName As String
            Dim finish As Boolean
            Dim strAttrExpanded As String
            Dim intActSystemIndex As Integer
            Dim mydocpath As String
            Dim myChannellist As StringListEventArgs
            Dim myopenfiles As FileListEventArgs
            Dim actiononexpandproject As Boolean
            Dim projectname As String
            Dim edrvprojectnode As Projectnode
            Dim watchLists As Dictionary(Of String, WatchlistEventArgs)

            Try
                intActSystemIndex = -1
                mydocpath = System.IO.Path.GetDirectoryName(projectPath)
                myopenfiles = New FileListEventArgs(mydocpath)
                watchLists = New Dictionary(Of String, WatchlistEventArgs)
                myChannellist = New StringListEventArgs()

                ' These name/number pairs must match those in WriteSystemLists, or lists load into
                ' the wrong target.
                watchLists.Add("Unsederware", New WatchlistEventArgs(1))
                watchLists.Add("Watchlist", New WatchlistEventArgs(2))
                watchLists.Add("SymbolList", New WatchlistEventArgs(3))

                ' Erzeuge einen Projekt-Knoten nach den Angaben im Xml-File
                projectname = ReadAttribut(reader, "Name")
                edrvprojectnode = New Projectnode(projectname, Nothing, projectPath, False, BxMcs51ChipManufacturerList.GetInstance().Default8052)

                ' Hole die übrigen Projektinformationen
                strAttrExpanded = ReadAttribut(reader, "Expanded")
                ' When the attribute is missing or not a number, TryParse sets the value to 0, not
                ' -1. The first system is then activated.
                Int32.TryParse(ReadAttribut(reader, "ActiveSystemIndex"), intActSystemIndex)

                If Not String.IsNullOrEmpty(strAttrExpanded) Then
                    ' Boolean.Parse accepts only "True" or "False" (any case). Any other value
                    ' throws and fails the whole load.
                    actiononexpandproject = Boolean.Parse(strAttrExpanded)
                Else
                    actiononexpandproject = False
                End If

                If actiononexpandproject Then
                    edrvprojectnode.Expand()
                End If

                finish = False

                ' Read runs before finish is tested, so after </Project> one more node is consumed
                ' before the loop ends. The outer loop in ImportProjectFromXml never sees that
                ' node.
                While reader.Read() AndAlso Not finish
                    If reader.NodeType = XmlNodeType.Element Then
                        If reader.Name = "Systems" Then
                            ImportYellowElement(reader, manager, edrvprojectnode)
                        ElseIf reader.Name = "OpenSources" Then
                            ImportOpenSourcesElement(reader, myopenfiles, mydocpath)
                        ElseIf watchLists.ContainsKey(reader.Name) Then
                            ImportSymbollist(reader, watchLists(reader.Name), reader.Name)
                        ElseIf reader.Name = "Channels" Then
                            ImportChannelList(reader, myChannellist)
                        End If
                    ElseIf reader.NodeType = XmlNodeType.EndElement Then
                        If reader.Name = "Project" Then
                            finish = True
                        End If
                    End If
                End While

                ' Open files, symbol lists and channels go to the manager in this order, after all
                ' child elements are read.
                manager.OnOfferingListOfOpenFilesAtClosing(myopenfiles)

                For Each watchList As KeyValuePair(Of String, WatchlistEventArgs) In watchLists
                    manager.OnOfferingListOfSymbols(watchList.Value)
                Next watchList

                manager.OnOfferingListOfChannels(myChannellist)

                ' Applied only when the index lies within the loaded systems.
                If intActSystemIndex >= 0 Then
                    If edrvprojectnode.SystemCount > intActSystemIndex Then
                        edrvprojectnode(intActSystemIndex).Active = True
                    End If
                End If

                Return edrvprojectnode
            Finally
                If x IsNot Nothing Then
                    x.Stop()
                    BxPsLog.TryWriteDebugLine(x.ElapsedTime, "ImportProjecteElement required {0} seconds!")
                End If

            End Try
        End Function

        ''' <summary>
        ''' A relative Path is resolved against the project file's folder. When the file is missing,
        ''' the user may locate it; exceptions from importing the chosen file are not caught here.
        ''' Declining skips the system.
        ''' </summary>
        Private Shared Sub ImportYellowElement(ByVal reader As XmlReader, ByVal manager As BxProjectmanager, ByVal node As Projectnode)

            Dim x As BxStopWatch = BxPsLog.TryBeginDebugTimeMeasure("ImportYellowElement required {0} seconds!")

            Try
                ' An element without attributes has no Path, so loading stops here.
                If Not reader.HasAttributes Then
                    Throw New IOException("Could not load system xml file because because it is corrupted!")
                End If

                Dim attValue As String = ReadAttribut(reader, "Path")

                If Not Path.IsPathRooted(attValue) Then
                    attValue = Path.Combine(Path.GetDirectoryName(node.FileSystemPath), attValue)
                End If

                If Not File.Exists(attValue) Then
                    Dim mydlgOpenFileDialog As OpenFileDialog
                    Dim strErrMessage As String
                    Dim fileName As String
                    Dim msgStyle As MsgBoxStyle
                    Dim Msg As String

                    fileName = Path.GetFileName(attValue)
                    msgStyle = MsgBoxStyle.Critical Or MsgBoxStyle.YesNo
                    strErrMessage = String.Format(Bridalio.Localizer.StringProvider.Strings.Files.Messages.CantFindFile, My.Application.Info.ProductName, fileName)

                    Select Case SharedMethods.Msg(strErrMessage, msgStyle)
                        Case MsgBoxResult.Yes
                            mydlgOpenFileDialog = New OpenFileDialog()
                            mydlgOpenFileDialog.Filter = fileName & "|" & fileName
                            If mydlgOpenFileDialog.ShowDialog() = DialogResult.OK Then
                                'knoten im Baum eintragen
                                node.Nodes.Add(BxSystemXmlImExport.ImportSystemFromXml(manager, mydlgOpenFileDialog.FileName))
                            Else
                                MsgBox(String.Format(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Commands.RemoveItemFromProject, fileName), MsgBoxStyle.Information, My.Application.Info.ProductName)
                            End If
                        Case MsgBoxResult.No
                            ' definitiv keine existierende Methode zum Löschen hier angegeben.
                            Msg = String.Format(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Commands.RemoveItemFromProject, fileName)
                            SharedMethods.Msg(Msg, MsgBoxStyle.Information)
                            ' The Finally still runs and logs the time.
                            Exit Sub
                    End Select
                Else
                    Dim dontRepeat As Boolean = False
                    Dim subsystem As Systemnode

                    Do
                        ' Reset each pass, so a successful retry leaves the loop.
                        dontRepeat = False
                        Try

                            subsystem = BxSystemXmlImExport.ImportSystemFromXml(manager, attValue)

                        Catch ex2 As InvalidDataException
                            MsgBox(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Messages.ProjectLoadingFailedBecauseSystemXmlFileIsEmpty, MsgBoxStyle.Critical, My.Application.Info.ProductName)
                            ' A system node built from the path is added in its place, so the
                            ' project still loads with the entry kept.
                            subsystem = New Systemnode(False, attValue, attValue, BxMcs51ChipManufacturerList.GetInstance().Default8052, False)
                        Catch ex As Exception
                            Using bugdialog As New BxBugReportDialog()
                                bugdialog.TheException = ex
                                If bugdialog.ShowDialog() = DialogResult.OK Then
                                End If
                            End Using
                            ' Retry repeats the import. Cancel leaves subsystem Nothing, so
                            ' nothing is added.
                            dontRepeat = MsgBox(String.Format(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Messages.LoaingSystemFailed, attValue), MsgBoxStyle.RetryCancel, My.Application.Info.ProductName) = MsgBoxResult.Retry
                            subsystem = Nothing
                        End Try
                    Loop While dontRepeat

                    If subsystem IsNot Nothing Then
                        node.Nodes.Add(subsystem)
                    End If
                End If
            Finally
                If x IsNot Nothing Then
                    x.Stop()
                    BxPsLog.TryWriteDebugLine(x.ElapsedTime, "ImportYellowElement required {0} seconds!")
                End If
            End Try
        End Sub

        Private Shared Sub ImportOpenSourcesElement(ByVal reader As XmlReader, ByVal listargs As FileListEventArgs, ByVal rootpath As String)

            Dim x As BxStopWatch = BxPsLog.TryBeginDebugTimeMeasure("ImportOpenSourcesElement required {0} seconds!")

            Try
                ' A self-closing element has no EndElement. Reading it would run on to the end of
                ' the document.
                If Not reader.IsEmptyElement Then
                    While reader.Read
                        If reader.NodeType = XmlNodeType.Element AndAlso reader.Name = "File" Then
                            Dim filepath As String = ReadAttribut(reader, "Path")

                            ' Stored paths are relative to the project folder, matching
                            ' WriteListOfOpenFiles. Files that no longer exist are dropped.
                            filepath = BxPathUtility.RelativeToAbsolutePath(rootpath, filepath)

                            If File.Exists(filepath) Then
                                listargs.List.Add(filepath)
                            End If
                        End If
                        If reader.NodeType = XmlNodeType.EndElement Then
                            If reader.Name = "OpenSources" Then
                                Exit While
                            End If
                        End If
                    End While
                End If
            Finally
                If x IsNot Nothing Then
                    x.Stop()
                    BxPsLog.TryWriteDebugLine(x.ElapsedTime, "ImportOpenSourcesElement required {0} seconds!")
                End If
            End Try
        End Sub

        Private Shared Sub ImportSymbollist(ByVal reader As XmlReader, ByVal listargs As WatchlistEventArgs, ByVal elementname As String)

            Dim x As BxStopWatch = BxPsLog.TryBeginDebugTimeMeasure("ImportSymbollist required {0} seconds!")

            Try
                If Not reader.IsEmptyElement Then
                    While reader.Read
                        If reader.NodeType = XmlNodeType.Element AndAlso reader.Name = "Symbol" Then
                            ' If Name is missing, the reader stays on the element, whose Value is
                            ' empty, so an empty string is added.
                            reader.MoveToAttribute("Name")
                            listargs.List.Add(reader.Value)
                        End If

                        ' The loop stops only at the end tag of this list's own name. Reaching end
                        ' of input also ends it.
                        If reader.NodeType = XmlNodeType.EndElement AndAlso reader.Name = elementname Then
                            Exit While
                        End If

                    End While
                End If
            Finally
                If x IsNot Nothing Then
                    x.Stop()
                    BxPsLog.TryWriteDebugLine(x.ElapsedTime, "ImportSymbollist required {0} seconds!")
                End If
            End Try
        End Sub

        Private Shared Sub ImportChannelList(ByVal reader As XmlReader, ByVal listargs As StringListEventArgs)

            Dim x As BxStopWatch = BxPsLog.TryBeginDebugTimeMeasure("ImportChannelList required {0} seconds!")

            Try
                If Not reader.IsEmptyElement Then
                    While reader.Read
                        If reader.NodeType = XmlNodeType.Element AndAlso reader.Name = "Channel" Then
                            ' A Channel without Name adds an empty string, as in ImportSymbollist.
                            reader.MoveToAttribute("Name")
                            listargs.List.Add(reader.Value)
                        End If

                        If reader.NodeType = XmlNodeType.EndElement AndAlso reader.Name = "Channels" Then
                            Exit While
                        End If

                    End While
                End If
            Finally
                If x IsNot Nothing Then
                    x.Stop()
                    BxPsLog.TryWriteDebugLine(x.ElapsedTime, "ImportChannelList required {0} seconds!")
                End If
            End Try

        End Sub

#End Region

    End Class
End Namespace
