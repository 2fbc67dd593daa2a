Imports System.IO
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Software
Imports TD.SandDock

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' The project manager dock window: a tree of the open project (systems, their settings,
    ''' folders and files) with the commands that create, open, save and organise it. The tree has
    ''' at most one project node at its root.
    ''' </summary>
    Public Class BxProjectmanager
        Inherits UserControl

#Region " Events "

        ''' <summary>A project was opened or created and now stands in the tree.</summary>
        Public Event ProjectOpened As EventHandler
        ''' <summary>The project was closed; the tree is empty.</summary>
        Public Event ProjectClosed As EventHandler
        ''' <summary>A file was opened in a document tab.</summary>
        Public Event FileOpened As EventHandler(Of FileEventArgs)
        ''' <summary>The project node was renamed; OldLabel holds the former name.</summary>
        Public Event ProjectRenamed As EventHandler(Of CustomLabelEditedEventArgs)
        ''' <summary>A file is about to move: its editor should write it to Source first.</summary>
        Public Event BeforeFileMoved As EventHandler(Of FileMoveEventArgs)
        ''' <summary>A file moved from Source to the Destination node.</summary>
        Public Event FileMoved As EventHandler(Of FileMoveEventArgs)
        ''' <summary>The active system changed.</summary>
        Public Event ActiveSystemChanged As EventHandler
        ''' <summary>Rename was chosen from the context menu or with F2.</summary>
        Public Event RenameClick As EventHandler
        ''' <summary>Asks for the text of a file that an editor may hold modified.</summary>
        Public Event PreprocessorFileRequest As EventHandler(Of Bridalio.MCS51.Assembler.BxPreprocessorRequestOfFileEventArgs)
        ''' <summary>Saving asks for the symbols of watch list WatchlistIndex (1 to 3).</summary>
        Public Event RequestListOfSymbols As EventHandler(Of WatchlistEventArgs)
        ''' <summary>Loading offers the stored symbols of watch list WatchlistIndex.</summary>
        Public Event OfferingListOfSymbols As EventHandler(Of WatchlistEventArgs)
        ''' <summary>Saving asks for the names of the monitor channels.</summary>
        Public Event RequestListOfChannels As EventHandler(Of StringListEventArgs)
        ''' <summary>Loading offers the stored monitor channels.</summary>
        Public Event OfferingListOfChannels As EventHandler(Of StringListEventArgs)
        ''' <summary>Loading offers the files that were open when the project was saved.</summary>
        Public Event OfferingListOfOpenFilesAtClosing As EventHandler(Of FileListEventArgs)

#End Region

#Region " Fields "

        Friend WithEvents Tree As BxPrjTreeView
        Friend WithEvents ProjectMenu As TD.SandBar.ContextMenuBarItem
        Friend WithEvents BtnOpenFile As TD.SandBar.MenuButtonItem
        Friend WithEvents BtnAssembleActiveSystem As TD.SandBar.MenuButtonItem
        Friend WithEvents DisassembleFileButton As TD.SandBar.MenuButtonItem
        Friend WithEvents BtnActivateISP As TD.SandBar.MenuButtonItem
        Friend WithEvents BtnSetActiveSystem As TD.SandBar.MenuButtonItem
        Friend WithEvents BtnRename As TD.SandBar.MenuButtonItem
        Friend WithEvents BtnDelete As TD.SandBar.MenuButtonItem
        Friend WithEvents BtnOpenFolder As TD.SandBar.MenuButtonItem

        Private _progStudio As BxProgStudio
        Private _documentFactory As DocumentFactory
        Private _dragDrop As BxProjectmanagerDragNDrop
        Private _showAllFiles As Boolean
        Private _tryToLoadMain As Boolean
        Private ReadOnly _clipboard As New List(Of BaseFileSystemNode)
        Private _clipboardCut As Boolean

        Private Shared _communityver As Boolean = True
        Private Shared _images As ImageList

        ''' <summary>Extension of the project files the project manager writes and opens.</summary>
        Public Const ProjectFileExtension As String = ".prjx"
        ''' <summary>Filter of the open-project dialog.</summary>
        Public Const ProjectFileFilter As String = "Projects (*.prjx;*.ps6project)|*.prjx;*.ps6project|All files (*.*)|*.*"

#End Region

#Region " Constructor "

        Public Sub New()
            MyBase.New()
            InitializeComponent()
            _dragDrop = New BxProjectmanagerDragNDrop(Me)
        End Sub

        Private Sub InitializeComponent()
            Me.Tree = New BxPrjTreeView()
            Me.ProjectMenu = New TD.SandBar.ContextMenuBarItem()
            Me.BtnOpenFile = New TD.SandBar.MenuButtonItem("Open")
            Me.BtnAssembleActiveSystem = New TD.SandBar.MenuButtonItem("Build")
            Me.DisassembleFileButton = New TD.SandBar.MenuButtonItem("Disassemble")
            Me.BtnActivateISP = New TD.SandBar.MenuButtonItem("ISP")
            Me.BtnSetActiveSystem = New TD.SandBar.MenuButtonItem("Set as active system")
            Me.BtnRename = New TD.SandBar.MenuButtonItem("Rename")
            Me.BtnDelete = New TD.SandBar.MenuButtonItem("Delete")
            Me.BtnOpenFolder = New TD.SandBar.MenuButtonItem("Open folder")
            Me.SuspendLayout()
            Me.Tree.Dock = DockStyle.Fill
            Me.Tree.Name = "Tree"
            Me.Tree.ImageList = GetImageList()
            Me.ProjectMenu.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnOpenFile, Me.BtnAssembleActiveSystem, Me.DisassembleFileButton, Me.BtnActivateISP, Me.BtnSetActiveSystem, Me.BtnRename, Me.BtnDelete, Me.BtnOpenFolder})
            Me.Controls.Add(Me.Tree)
            Me.Name = "BxProjectmanager"
            Me.Size = New Size(207, 400)
            Me.ResumeLayout(False)
        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' True in the community edition, whose programs keep the top of the code memory free.
        ''' </summary>
        Public Shared Property Communityver As Boolean
            Get
                Return _communityver
            End Get
            Set(ByVal value As Boolean)
                _communityver = value
            End Set
        End Property

        ''' <summary>
        ''' The IDE hosting the manager; without an assignment the form holding it.
        ''' </summary>
        <System.ComponentModel.DefaultValue(CType(Nothing, Object))>
        Public Property ProgStudio As BxProgStudio
            Get
                If _progStudio IsNot Nothing Then Return _progStudio
                Return TryCast(Me.FindForm(), BxProgStudio)
            End Get
            Set(ByVal value As BxProgStudio)
                _progStudio = value
            End Set
        End Property

        ''' <summary>Creates the documents that OpenFile shows.</summary>
        Public ReadOnly Property DocumentFactory As DocumentFactory
            Get
                If _documentFactory Is Nothing Then
                    _documentFactory = New DocumentFactory()
                End If
                _documentFactory.ProgStudio = Me.ProgStudio
                Return _documentFactory
            End Get
        End Property

        ''' <summary>The open project, or Nothing.</summary>
        Public ReadOnly Property Project As Projectnode
            Get
                If Tree.Nodes.Count = 0 Then Return Nothing
                Return TryCast(Tree.Nodes(0), Projectnode)
            End Get
        End Property

        ''' <summary>The active system of the open project, or Nothing.</summary>
        Public ReadOnly Property ActiveSystem As Systemnode
            Get
                If Project Is Nothing Then Return Nothing
                Return Project.GetActiveSystem()
            End Get
        End Property

        ''' <summary>The system of the selected node, or Nothing.</summary>
        Public ReadOnly Property SelectedSystem As Systemnode
            Get
                Dim node As BaseNode = TryCast(Tree.SelectedNode, BaseNode)
                If node Is Nothing Then Return Nothing
                Return node.GetSystemNode()
            End Get
        End Property

        ''' <summary>The selected file node, or Nothing.</summary>
        Public ReadOnly Property SelectedFile As FileNode
            Get
                Return TryCast(Tree.SelectedNode, FileNode)
            End Get
        End Property

        ''' <summary>True when a project with an active system is open.</summary>
        Public ReadOnly Property CanAssemble As Boolean
            Get
                Return ActiveSystem IsNot Nothing
            End Get
        End Property

        ''' <summary>
        ''' Shows the files and folders on disk that do not belong to the project as well.
        ''' </summary>
        <System.ComponentModel.DefaultValue(False)>
        Public Property ShowAllFiles As Boolean
            Get
                Return _showAllFiles
            End Get
            Set(ByVal value As Boolean)
                If _showAllFiles <> value Then
                    _showAllFiles = value
                    ApplyShowAllFiles()
                End If
            End Set
        End Property

        <System.ComponentModel.DefaultValue(True)>
        Public Property ShowNodeTooltips As Boolean
            Get
                Return Tree.ShowNodeToolTips
            End Get
            Set(ByVal value As Boolean)
                Tree.ShowNodeToolTips = value
            End Set
        End Property

        ''' <summary>
        ''' When a project is opened without files to reopen, the main file of the active system
        ''' is opened.
        ''' </summary>
        <System.ComponentModel.DefaultValue(False)>
        Public Property TryToLoadMainAsmIfNoFilesAreOpen As Boolean
            Get
                Return _tryToLoadMain
            End Get
            Set(ByVal value As Boolean)
                _tryToLoadMain = value
            End Set
        End Property

#End Region

#Region " Images "

        ''' <summary>
        ''' The images of the tree: the file images at the NodeImageIndex positions, then the keyed
        ''' images of projects, systems, folders and settings.
        ''' </summary>
        Private Shared Function GetImageList() As ImageList
            If _images Is Nothing Then
                _images = New ImageList()
                _images.ColorDepth = ColorDepth.Depth32Bit
                _images.ImageSize = New Size(16, 16)
                For Each index As NodeImageIndex In [Enum].GetValues(GetType(NodeImageIndex))
                    _images.Images.Add(index.ToString(), New Bitmap(16, 16))
                Next
                For Each key As String In New String() {"open", "project", "cproject", "folder", "blocked_folder", "injector_folder", "injector_folder_sel", "Memory", "xram", "Frequencies", "Factor.ico", "ConfigFile.ico"}
                    _images.Images.Add(key, New Bitmap(16, 16))
                Next
            End If
            Return _images
        End Function

        ''' <summary>
        ''' The image of a file in the tree, chosen by its extension.
        ''' </summary>
        Public Function GetImageIndex(ByVal filePath As String) As Integer
            Dim ext As String = String.Empty
            If Not String.IsNullOrEmpty(filePath) Then ext = Path.GetExtension(filePath).ToLowerInvariant()
            Select Case ext
                Case ".asm", ".a51", ".src", ".s51", ".ins"
                    Return NodeImageIndex.Assembler
                Case ".c"
                    Return NodeImageIndex.CSource
                Case ".h"
                    Return NodeImageIndex.Header
                Case ".inc"
                    Return NodeImageIndex.Include
                Case ".hex", ".ihx", ".mcs", ".s19", ".srec"
                    Return NodeImageIndex.HexFile
                Case ".bin"
                    Return NodeImageIndex.Binary
                Case ".lst", ".rst"
                    Return NodeImageIndex.Listing
                Case ".map", ".mem"
                    Return NodeImageIndex.Map
                Case ".txt", ".log"
                    Return NodeImageIndex.Text
                Case ".rtf"
                    Return NodeImageIndex.Richtext
                Case ".doc", ".docx", ".odt"
                    Return NodeImageIndex.Document
                Case ".bmp", ".png", ".jpg", ".gif", ".ico"
                    Return NodeImageIndex.Image
                Case ".l51", ".lib"
                    Return NodeImageIndex.Library
                Case ".o51", ".obj", ".omf", ".rel"
                    Return NodeImageIndex.ObjectFile
                Case ".sym", ".cdb"
                    Return NodeImageIndex.Symbols
                Case ".def", ".exp", ".gpd"
                    Return NodeImageIndex.Dump
                Case ".xml", ".bsf", ".prjx", ".ps6project"
                    Return NodeImageIndex.Xml
                Case ".htm", ".html"
                    Return NodeImageIndex.Html
                Case ".pdf"
                    Return NodeImageIndex.Pdf
                Case ".bat", ".cmd", ".sh"
                    Return NodeImageIndex.Batch
                Case ".i", ".pre"
                    Return NodeImageIndex.Preprocessed
                Case ".lnk"
                    Return NodeImageIndex.Linker
                Case Else
                    Return NodeImageIndex.Unknown
            End Select
        End Function

        Public Function GetImage(ByVal filePath As String) As Image
            Return GetImageList().Images(GetImageIndex(filePath))
        End Function

#End Region

#Region " Project "

        ''' <summary>
        ''' Shows the project in the tree in place of the one there (Nothing empties the tree).
        ''' </summary>
        Public Sub SetProject(ByVal project As Projectnode)
            Tree.BeginUpdate()
            Try
                Tree.Nodes.Clear()
                Tree.SelectedNodes.Clear()
                _clipboard.Clear()
                If project IsNot Nothing Then
                    Tree.Nodes.Add(project)
                    project.Expand()
                    project.RefreshProjectLabel()
                    ApplyShowAllFiles()
                End If
            Finally
                Tree.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' Asks for a new project with the project dialog; the new project replaces the open one
        ''' and is saved at once.
        ''' </summary>
        Public Sub CreateNewProject()
            Using dialog As New BxCreateProjectDialog()
                If dialog.ShowDialog(Me.FindForm()) = DialogResult.OK AndAlso dialog.Project IsNot Nothing Then
                    CloseProject()
                    NewProject(dialog.Project)
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Makes a project created by a template the open one: shows, saves and lists it as
        ''' recent.
        ''' </summary>
        Public Sub NewProject(ByVal project As Projectnode)
            If project Is Nothing Then Throw New ArgumentNullException("project")
            SetProject(project)
            SaveProject()
            AddRecentProject(project.FileSystemPath)
            RaiseEvent ProjectOpened(Me, EventArgs.Empty)
            If _tryToLoadMain Then OpenMainFile()
        End Sub

        ''' <summary>Asks for a project file and opens it.</summary>
        Public Sub OpenProject()
            Dim folder As String = Settings.ProgStudio.Projectmanager.DefaultProjectPath
            If Project IsNot Nothing Then folder = Path.GetDirectoryName(Project.FileSystemPath)
            ShowOpenProjectDialog(folder)
        End Sub

        ''' <summary>Asks for a project file, starting in the folder, and opens it.</summary>
        Public Sub ShowOpenProjectDialog(ByVal initialDirectory As String)
            Using dialog As New OpenFileDialog()
                dialog.Filter = ProjectFileFilter
                If Not String.IsNullOrEmpty(initialDirectory) AndAlso Directory.Exists(initialDirectory) Then
                    dialog.InitialDirectory = initialDirectory
                End If
                If dialog.ShowDialog(Me.FindForm()) = DialogResult.OK Then
                    OpenProject(dialog.FileName)
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Closes the open project and loads the one in the file; True when it loaded.
        ''' </summary>
        Public Function OpenProject(ByVal projectPath As String) As Boolean
            If String.IsNullOrEmpty(projectPath) OrElse Not File.Exists(projectPath) Then
                MsgBox(String.Format("{0} {1}", StringProvider.Strings.Files.Messages.CantFindFile, projectPath), MsgBoxStyle.Critical, My.Application.Info.ProductName)
                Return False
            End If
            projectPath = Path.GetFullPath(projectPath)
            CloseProject()
            Dim node As Projectnode = BxProjectXmlImExport.ImportProjectFromXml(Me, projectPath)
            If node Is Nothing Then Return False
            SetProject(node)
            AddRecentProject(projectPath)
            Settings.ProgStudio.Projectmanager.LastProjectPath = projectPath
            RaiseEvent ProjectOpened(Me, EventArgs.Empty)
            Return True
        End Function

        ''' <summary>
        ''' Writes the project file and every system file; the open documents are stored to be
        ''' reopened.
        ''' </summary>
        Public Sub SaveProject()
            Dim prj As Projectnode = Project
            If prj Is Nothing Then Return
            BxProjectXmlImExport.ExportProjectToXml(prj.FileSystemPath, Me, GetOpenFiles())
        End Sub

        ''' <summary>
        ''' Saves and closes the open project; the tree is empty afterwards.
        ''' </summary>
        Public Sub CloseProject()
            If Project Is Nothing Then Return
            SaveProject()
            SetProject(Nothing)
            RaiseEvent ProjectClosed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>The paths of the files open in document tabs.</summary>
        Private Function GetOpenFiles() As IList(Of String)
            Dim files As New List(Of String)
            Dim studio As BxProgStudio = Me.ProgStudio
            If studio Is Nothing Then Return files
            For Each ctrl As DockControl In studio.SandDockManager1.GetDockControls(DockSituation.Document)
                If ctrl.Controls.Count > 0 Then
                    Dim editor As IEditor = TryCast(ctrl.Controls(0), IEditor)
                    If editor IsNot Nothing AndAlso Not String.IsNullOrEmpty(editor.FileName) Then files.Add(editor.FileName)
                End If
            Next
            Return files
        End Function

        ''' <summary>Opens the main file of the active system when the IDE shows no document.</summary>
        Private Sub OpenMainFile()
            Dim sys As Systemnode = ActiveSystem
            Dim studio As BxProgStudio = Me.ProgStudio
            If sys Is Nothing OrElse studio Is Nothing OrElse sys.Src Is Nothing Then Return
            If GetOpenFiles().Count > 0 Then Return
            Dim main As String = sys.GetAssemblerEntryFile()
            If main Is Nothing Then
                Dim c As String = Path.Combine(sys.Src.FileSystemPath, "Main.c")
                If File.Exists(c) Then main = c
            End If
            If main IsNot Nothing Then OpenFile(main, WindowOpenMethod.OnScreenActivate)
        End Sub

        Private Shared Sub AddRecentProject(ByVal projectPath As String)
            Settings.ProgStudio.Surface.RecentProjects = AddRecent(Settings.ProgStudio.Surface.RecentProjects, projectPath)
        End Sub

        Private Shared Function AddRecent(ByVal list As String(), ByVal path As String) As String()
            Dim result As New List(Of String)
            result.Add(path)
            If list IsNot Nothing Then
                For Each entry As String In list
                    If Not String.IsNullOrEmpty(entry) AndAlso Not String.Equals(entry, path, StringComparison.OrdinalIgnoreCase) Then result.Add(entry)
                Next
            End If
            Dim max As Integer = Math.Max(Settings.ProgStudio.Surface.RecentFileCount, 10)
            If result.Count > max Then result.RemoveRange(max, result.Count - max)
            Return result.ToArray()
        End Function

#End Region

#Region " Systems "

        ''' <summary>Adds a system with default settings to the project.</summary>
        Public Sub AddNewSystem()
            If Project Is Nothing Then Return
            Project.AddNewSystem()
            SaveProject()
        End Sub

        ''' <summary>
        ''' Asks for a system with the project dialog in its add-system mode.
        ''' </summary>
        Public Sub ShowNewSystemDialog()
            If Project Is Nothing Then Return
            Using dialog As New BxCreateProjectDialog()
                dialog.Project = Project
                If dialog.ShowDialog(Me.FindForm()) = DialogResult.OK Then
                    Project.RefreshProjectLabel()
                    If Project.GetActiveSystem() Is Nothing AndAlso Project.SystemCount > 0 Then ActivateSystem(Project(Project.SystemCount - 1))
                    SaveProject()
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Adds the system stored in the system file to the project.
        ''' </summary>
        Public Function AddExistingSystem(ByVal systemPath As String) As Systemnode
            If Project Is Nothing Then Return Nothing
            Dim node As Systemnode = BxSystemXmlImExport.ImportSystemFromXml(Me, systemPath)
            If node IsNot Nothing Then
                Project.AddSystem(node)
                SaveProject()
            End If
            Return node
        End Function

        ''' <summary>Makes the system the active one; the others become inactive.</summary>
        Public Sub ActivateSystem(ByVal system As Systemnode)
            If system Is Nothing OrElse Project Is Nothing Then Return
            For i As Integer = 0 To Project.SystemCount - 1
                If Project(i) IsNot system AndAlso Project(i).Active Then Project(i).Active = False
            Next
            system.Active = True
            RaiseEvent ActiveSystemChanged(Me, EventArgs.Empty)
        End Sub

#End Region

#Region " Files and folders "

        ''' <summary>
        ''' The folder a new item goes to for the node: the node itself, the folder holding it, or
        ''' the Source folder of its system.
        ''' </summary>
        Friend Function tryGetTargetFolderNode(ByVal node As TreeNode, ByRef folder As Foldernode) As Boolean
            folder = TryCast(node, Foldernode)
            If folder Is Nothing AndAlso TypeOf node Is FileNode Then folder = DirectCast(node, FileNode).ParentFolderNode
            If folder Is Nothing AndAlso TypeOf node Is BaseNode Then
                Dim sys As Systemnode = DirectCast(node, BaseNode).GetSystemNode()
                If sys Is Nothing AndAlso TypeOf node Is Projectnode Then sys = DirectCast(node, Projectnode).GetActiveSystem()
                If sys IsNot Nothing Then folder = sys.Src
            End If
            Return folder IsNot Nothing
        End Function

        ''' <summary>The folder a new item goes to for the selection.</summary>
        Public Function GetTargetFolder() As Foldernode
            Dim folder As Foldernode = Nothing
            Dim node As TreeNode = Tree.SelectedNode
            If node Is Nothing Then node = Project
            If node Is Nothing Then Return Nothing
            tryGetTargetFolderNode(node, folder)
            Return folder
        End Function

        ''' <summary>
        ''' Adds a file to the folder: a file from elsewhere is copied into the folder, a file in
        ''' the folder gets its node. Returns the path of the file in the folder.
        ''' </summary>
        Public Function AddExistingFile(ByVal folder As Foldernode, ByVal filePath As String) As String
            If folder Is Nothing Then Throw New ArgumentNullException("folder")
            Dim target As String = Path.Combine(folder.FileSystemPath, Path.GetFileName(filePath))
            If Not String.Equals(Path.GetFullPath(filePath), Path.GetFullPath(target), StringComparison.OrdinalIgnoreCase) Then
                If Not folder.IsFilePathValidForInsert(target) Then Return Nothing
                File.Copy(filePath, target)
            End If
            AddNewFile(folder, target)
            Return target
        End Function

        ''' <summary>
        ''' Gives a file that a build wrote into the folder its node and shows its new text in an
        ''' open editor.
        ''' </summary>
        Public Sub AddExistingFileWithText(ByVal folder As Foldernode, ByVal filePath As String)
            AddNewFile(folder, filePath)
            Dim studio As BxProgStudio = Me.ProgStudio
            If studio IsNot Nothing Then
                Dim doc As BxPsEditorContainer = studio.GetTabbedDocumentByPath(filePath)
                If doc IsNot Nothing Then doc.Reload()
            End If
        End Sub

        ''' <summary>
        ''' Adds a node for the file in the folder unless one is there; returns the node.
        ''' </summary>
        Public Function AddNewFile(ByVal folder As Foldernode, ByVal filePath As String) As FileNode
            If folder Is Nothing Then Throw New ArgumentNullException("folder")
            For Each node As FileNode In folder.GetFiles()
                If String.Equals(node.FileSystemPath, filePath, StringComparison.OrdinalIgnoreCase) Then
                    node.IsNonProjectFile = False
                    Return node
                End If
            Next
            Return folder.AddFileNode(filePath, GetImageIndex(filePath))
        End Function

        ''' <summary>
        ''' Creates an empty file with a free name from the base name in the folder and adds it.
        ''' </summary>
        Public Function CreateNewFile(ByVal folder As Foldernode, ByVal baseName As String) As FileNode
            If folder Is Nothing Then Throw New ArgumentNullException("folder")
            Dim name As String = folder.NextFreeNodeName(baseName)
            Dim filePath As String = Path.Combine(folder.FileSystemPath, name)
            If Not BxProjectmanagerFilemanagment.CreateFile(filePath) Then Return Nothing
            Dim node As FileNode = AddNewFile(folder, filePath)
            node.EnsureVisible()
            Tree.SelectedNode = node
            Return node
        End Function

        ''' <summary>
        ''' Creates a folder with a free name from the base name in the folder and adds it.
        ''' </summary>
        Public Function CreateNewFolder(ByVal folder As Foldernode, ByVal baseName As String) As Foldernode
            If folder Is Nothing Then Throw New ArgumentNullException("folder")
            Dim name As String = folder.NextFreeNodeName(baseName)
            Dim node As Foldernode = folder.AddFolderNode(Path.Combine(folder.FileSystemPath, name))
            node.EnsureVisible()
            Tree.SelectedNode = node
            Return node
        End Function

        ''' <summary>The node of the file in the project, or Nothing.</summary>
        Public Function FindFileNode(ByVal filePath As String) As FileNode
            If String.IsNullOrEmpty(filePath) Then Return Nothing
            Dim searcher As New BxFileNodeSearcher(filePath, Tree.Nodes)
            searcher.Search()
            Return searcher.Result
        End Function

        ''' <summary>
        ''' Opens the file in a document tab of the IDE.
        ''' </summary>
        Public Sub OpenFile(ByVal filePath As String, ByVal method As WindowOpenMethod)
            Dim args As New FileEventArgs(filePath)
            Dim studio As BxProgStudio = Me.ProgStudio
            If studio Is Nothing OrElse String.IsNullOrEmpty(filePath) Then Return
            If Not File.Exists(filePath) Then
                MsgBox(String.Format(StringProvider.Strings.Files.Messages.IOErrorCantFindFileX, filePath), MsgBoxStyle.Critical, My.Application.Info.ProductName)
                Return
            End If
            Dim doc As TabbedDocument = DocumentFactory.CreateDocument(filePath)
            If doc Is Nothing Then Return
            If doc.Manager Is Nothing Then doc.Manager = studio.SandDockManager1
            doc.Open(method)
            Settings.ProgStudio.Surface.RecentFiles = AddRecent(Settings.ProgStudio.Surface.RecentFiles, filePath)
            RaiseEvent FileOpened(Me, args)
        End Sub

        ''' <summary>
        ''' Expands the environment variables of a path from the settings.
        ''' </summary>
        Public Function UnescapePath(ByVal path As String) As String
            If path Is Nothing Then Return Nothing
            Return System.Environment.ExpandEnvironmentVariables(path.Trim().Trim(""""c))
        End Function

        ''' <summary>
        ''' Converts a source file of the earlier version into the assembler syntax and adds it to
        ''' the folder; returns the node of the converted file.
        ''' </summary>
        Public Function ImportPS6File(ByVal sourcePath As String, ByVal folder As Foldernode) As FileNode
            If folder Is Nothing Then Throw New ArgumentNullException("folder")
            Dim target As String = Path.Combine(folder.FileSystemPath, Path.ChangeExtension(Path.GetFileName(sourcePath), FileExtension))
            If String.Equals(Path.GetFullPath(sourcePath), Path.GetFullPath(target), StringComparison.OrdinalIgnoreCase) Then
                target = Path.Combine(folder.FileSystemPath, folder.NextFreeNodeName(Path.GetFileName(target)))
            ElseIf Not folder.IsFilePathValidForInsert(target) Then
                Return Nothing
            End If
            BxPs6Converter.Convert(sourcePath, target)
            Dim node As FileNode = AddNewFile(folder, target)
            node.EnsureVisible()
            Tree.SelectedNode = node
            Return node
        End Function

        ''' <summary>
        ''' Asks for a file of the earlier version and imports it into the selected folder.
        ''' </summary>
        Public Sub ImportPS6File()
            Dim folder As Foldernode = GetTargetFolder()
            If folder Is Nothing Then Return
            Using dialog As New OpenFileDialog()
                dialog.Filter = "PS6 files (*.ps6;*.asm;*.a51;*.inc)|*.ps6;*.asm;*.a51;*.inc|All files (*.*)|*.*"
                If dialog.ShowDialog(Me.FindForm()) = DialogResult.OK Then
                    ImportPS6File(dialog.FileName, folder)
                    SaveProject()
                End If
            End Using
        End Sub

        ''' <summary>Starts editing the label of the selected node.</summary>
        Public Sub Rename()
            Dim node As BaseNode = TryCast(Tree.SelectedNode, BaseNode)
            If node IsNot Nothing AndAlso Not node.Readonly Then
                Tree.Focus()
                node.BeginEdit()
            End If
        End Sub

        ''' <summary>
        ''' Takes a new label for the node (what a finished label edit does); True when accepted.
        ''' </summary>
        Public Function RenameNode(ByVal node As BaseNode, ByVal label As String) As Boolean
            Return Tree.TryEditLabel(node, label)
        End Function

        ''' <summary>
        ''' Moves the file into the folder on disk and in the tree; returns the new node.
        ''' </summary>
        Public Function MoveFile(ByVal file As FileNode, ByVal folder As Foldernode) As FileNode
            If file Is Nothing Then Throw New ArgumentNullException("file")
            If folder Is Nothing Then Throw New ArgumentNullException("folder")
            Dim source As String = file.FileSystemPath
            Dim target As String = Path.Combine(folder.FileSystemPath, Path.GetFileName(source))
            If String.Equals(source, target, StringComparison.OrdinalIgnoreCase) Then Return file
            If Not folder.IsFilePathValidForInsert(target) Then Return Nothing
            OnBeforeFileMoved(New FileMoveEventArgs(source, file))
            IO.File.Move(source, target)
            Dim node As FileNode = folder.AddFileNode(target, GetImageIndex(target))
            file.Remove()
            node.EnsureVisible()
            Tree.SelectedNode = node
            OnFileMoved(New FileMoveEventArgs(source, node))
            Return node
        End Function

        ''' <summary>Brings every folder in line with the disk and sets the labels again.</summary>
        Public Sub RefreshProject()
            Dim prj As Projectnode = Project
            If prj Is Nothing Then Return
            Tree.BeginUpdate()
            Try
                For i As Integer = 0 To prj.SystemCount - 1
                    For Each folder As Foldernode In New Foldernode() {prj(i).Out, prj(i).Doc, prj(i).Src}
                        If folder IsNot Nothing Then
                            RemoveMissing(folder)
                            folder.ResyncNonProjectFiles()
                        End If
                    Next
                Next
                prj.RefreshProjectLabel()
            Finally
                Tree.EndUpdate()
            End Try
        End Sub

        ''' <summary>Drops the nodes of files and folders that are no longer on disk.</summary>
        Private Shared Sub RemoveMissing(ByVal folder As Foldernode)
            For i As Integer = folder.Nodes.Count - 1 To 0 Step -1
                Dim sub1 As Foldernode = TryCast(folder.Nodes(i), Foldernode)
                Dim file As FileNode = TryCast(folder.Nodes(i), FileNode)
                If sub1 IsNot Nothing Then
                    If Directory.Exists(sub1.FileSystemPath) Then
                        RemoveMissing(sub1)
                    Else
                        folder.Nodes.RemoveAt(i)
                    End If
                ElseIf file IsNot Nothing AndAlso Not IO.File.Exists(file.FileSystemPath) Then
                    folder.Nodes.RemoveAt(i)
                End If
            Next
        End Sub

        Private Sub ApplyShowAllFiles()
            Dim prj As Projectnode = Project
            If prj Is Nothing Then Return
            For i As Integer = 0 To prj.SystemCount - 1
                For Each folder As Foldernode In New Foldernode() {prj(i).Out, prj(i).Doc, prj(i).Src}
                    If folder IsNot Nothing Then folder.ShowNonProjectFiles = _showAllFiles
                Next
            Next
        End Sub

#End Region

#Region " Edit "

        Public Function GetEditState() As EditState
            Dim state As EditState = EditState.None
            Dim node As BaseFileSystemNode = TryCast(Tree.SelectedNode, BaseFileSystemNode)
            Dim any As BaseNode = TryCast(Tree.SelectedNode, BaseNode)
            If any IsNot Nothing AndAlso Not any.Readonly Then state = state Or EditState.RenameEnabled
            If node IsNot Nothing AndAlso Not node.Locked Then
                state = state Or EditState.CopyEnabled Or EditState.CutEnabled Or EditState.DeleteEnabled
            End If
            If _clipboard.Count > 0 AndAlso GetTargetFolder() IsNot Nothing Then state = state Or EditState.PasteEnabled
            Return state
        End Function

        Public Sub Copy()
            FillClipboard(False)
        End Sub

        Public Sub Cut()
            FillClipboard(True)
        End Sub

        Private Sub FillClipboard(ByVal cut As Boolean)
            For Each node As BaseFileSystemNode In _clipboard
                node.CutState = False
            Next
            _clipboard.Clear()
            _clipboardCut = cut
            For Each selected As TreeNode In Tree.SelectedNodes
                Dim node As BaseFileSystemNode = TryCast(selected, BaseFileSystemNode)
                If node IsNot Nothing AndAlso Not node.Locked Then
                    _clipboard.Add(node)
                    node.CutState = cut
                End If
            Next
        End Sub

        ''' <summary>
        ''' Copies (or, after Cut, moves) the files of the clipboard into the selected folder.
        ''' </summary>
        Public Sub Paste()
            Dim folder As Foldernode = GetTargetFolder()
            If folder Is Nothing Then Return
            For Each node As BaseFileSystemNode In _clipboard.ToArray()
                Dim file As FileNode = TryCast(node, FileNode)
                If file Is Nothing Then Continue For
                If _clipboardCut Then
                    MoveFile(file, folder)
                Else
                    Dim target As String = Path.Combine(folder.FileSystemPath, folder.NextFreeNodeName(file.Text))
                    IO.File.Copy(file.FileSystemPath, target)
                    AddNewFile(folder, target)
                End If
                node.CutState = False
            Next
            If _clipboardCut Then _clipboard.Clear()
            SaveProject()
        End Sub

        ''' <summary>
        ''' Deletes the selected files and folders from disk and project, and removes a selected
        ''' system from the project, after asking.
        ''' </summary>
        Public Sub Delete()
            Dim node As BaseNode = TryCast(Tree.SelectedNode, BaseNode)
            If node Is Nothing Then Return
            Dim sys As Systemnode = TryCast(node, Systemnode)
            If sys IsNot Nothing Then
                If MsgBox(String.Format(StringProvider.Strings.ProjectManager.Commands.RemoveItemFromProject, sys.Text), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Application.Info.ProductName) = MsgBoxResult.Yes Then
                    RemoveSystem(sys)
                End If
                Return
            End If
            Dim fsNode As BaseFileSystemNode = TryCast(node, BaseFileSystemNode)
            If fsNode Is Nothing OrElse fsNode.Locked Then Return
            If MsgBox(String.Format(StringProvider.Strings.ProjectManager.Commands.RemoveItemFromProject, fsNode.Text), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Application.Info.ProductName) = MsgBoxResult.Yes Then
                DeleteNode(fsNode)
            End If
        End Sub

        ''' <summary>Deletes the file or folder from disk and its node from the project.</summary>
        Public Sub DeleteNode(ByVal node As BaseFileSystemNode)
            If node Is Nothing OrElse node.Locked Then Return
            If TypeOf node Is Foldernode Then
                If Directory.Exists(node.FileSystemPath) Then Directory.Delete(node.FileSystemPath, True)
            Else
                BxProjectmanagerFilemanagment.DeleteFile(node.FileSystemPath)
            End If
            node.Remove()
            SaveProject()
        End Sub

        ''' <summary>Removes the system from the project; its files stay on disk.</summary>
        Public Sub RemoveSystem(ByVal system As Systemnode)
            Dim prj As Projectnode = Project
            If prj Is Nothing OrElse system Is Nothing Then Return
            Dim wasActive As Boolean = system.Active
            system.Remove()
            If wasActive AndAlso prj.SystemCount > 0 Then ActivateSystem(prj(0))
            prj.RefreshProjectLabel()
            SaveProject()
        End Sub

#End Region

#Region " Raisers "

        Public Sub OnBeforeFileMoved(ByVal e As FileMoveEventArgs)
            RaiseEvent BeforeFileMoved(Me, e)
        End Sub

        Public Sub OnFileMoved(ByVal e As FileMoveEventArgs)
            RaiseEvent FileMoved(Me, e)
        End Sub

        Public Sub OnRequestListOfSymbols(ByVal e As WatchlistEventArgs)
            RaiseEvent RequestListOfSymbols(Me, e)
        End Sub

        Public Sub OnOfferingListOfSymbols(ByVal e As WatchlistEventArgs)
            RaiseEvent OfferingListOfSymbols(Me, e)
        End Sub

        Public Sub OnRequestListOfChannels(ByVal e As StringListEventArgs)
            RaiseEvent RequestListOfChannels(Me, e)
        End Sub

        Public Sub OnOfferingListOfChannels(ByVal e As StringListEventArgs)
            RaiseEvent OfferingListOfChannels(Me, e)
        End Sub

        ''' <summary>
        ''' Offers the files open at the last save; without another handler they are opened again,
        ''' or the main file when there are none.
        ''' </summary>
        Public Sub OnOfferingListOfOpenFilesAtClosing(ByVal e As FileListEventArgs)
            RaiseEvent OfferingListOfOpenFilesAtClosing(Me, e)
        End Sub

        Public Sub OnPreprocessorFileRequest(ByVal sender As Object, ByVal e As Bridalio.MCS51.Assembler.BxPreprocessorRequestOfFileEventArgs)
            RaiseEvent PreprocessorFileRequest(sender, e)
        End Sub

        Private Sub ReopenFiles(ByVal sender As Object, ByVal e As FileListEventArgs) Handles Me.OfferingListOfOpenFilesAtClosing
            If Me.ProgStudio Is Nothing Then Return
            If e.List.Count = 0 Then
                If _tryToLoadMain Then BeginInvokeIfCreated(AddressOf OpenMainFile)
                Return
            End If
            For Each file As String In e.List
                OpenFile(file, WindowOpenMethod.OnScreenActivate)
            Next
        End Sub

        Private Sub BeginInvokeIfCreated(ByVal action As MethodInvoker)
            If Me.IsHandleCreated Then
                Me.BeginInvoke(action)
            Else
                action()
            End If
        End Sub

#End Region

#Region " Tree and menu handlers "

        Private Sub OnTreeLabelEdited(ByVal sender As Object, ByVal e As CustomLabelEditedEventArgs) Handles Tree.CustomLabelEdited
            If TypeOf e.Node Is Projectnode Then
                RaiseEvent ProjectRenamed(Me, e)
            End If
            SaveProject()
        End Sub

        Private Sub OnTreeDoubleClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles Tree.NodeMouseDoubleClick
            Dim file As FileNode = TryCast(e.Node, FileNode)
            If file IsNot Nothing Then OpenFile(file.FileSystemPath, WindowOpenMethod.OnScreenActivate)
        End Sub

        Private Sub OnTreeMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Tree.MouseUp
            If e.Button = MouseButtons.Right AndAlso Project IsNot Nothing Then ProjectMenu.Show(Tree, e.Location)
        End Sub

        Private Sub OnTreeKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Tree.KeyDown
            Select Case e.KeyCode
                Case Keys.F2
                    RaiseEvent RenameClick(Me, EventArgs.Empty)
                    e.Handled = True
                Case Keys.Delete
                    Delete()
                    e.Handled = True
                Case Keys.Enter
                    Dim file As FileNode = SelectedFile
                    If file IsNot Nothing Then OpenFile(file.FileSystemPath, WindowOpenMethod.OnScreenActivate)
                    e.Handled = True
            End Select
        End Sub

        Private Sub OnSetActiveSystemClick(ByVal sender As Object, ByVal e As EventArgs) Handles BtnSetActiveSystem.Activate
            ActivateSystem(SelectedSystem)
        End Sub

        Private Sub OnRenameMenuClick(ByVal sender As Object, ByVal e As EventArgs) Handles BtnRename.Activate
            RaiseEvent RenameClick(Me, EventArgs.Empty)
        End Sub

        Private Sub OnDeleteClick(ByVal sender As Object, ByVal e As EventArgs) Handles BtnDelete.Activate
            Delete()
        End Sub

        Private Sub OnMenuBeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles ProjectMenu.BeforePopup
            Dim file As FileNode = SelectedFile
            Dim node As BaseNode = TryCast(Tree.SelectedNode, BaseNode)
            BtnOpenFile.Enabled = file IsNot Nothing
            DisassembleFileButton.Enabled = file IsNot Nothing
            BtnAssembleActiveSystem.Enabled = CanAssemble
            BtnActivateISP.Enabled = CanAssemble
            BtnSetActiveSystem.Enabled = SelectedSystem IsNot Nothing
            BtnRename.Enabled = node IsNot Nothing AndAlso Not node.Readonly
            BtnDelete.Enabled = TypeOf node Is Systemnode OrElse (TypeOf node Is BaseFileSystemNode AndAlso Not node.Locked)
            BtnOpenFolder.Enabled = Project IsNot Nothing
        End Sub

#End Region

    End Class

End Namespace
