Imports Bridalio.Progstudio
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Configuration
Imports System.IO

Namespace Bridalio.Progstudio
''' <summary>
''' Project node whose first four children are, in this order, the configuration node and the Out,
''' Doc and Source folders. Config, Out, Doc and Src find them by position.
''' </summary>
Public Class Systemnode
    Inherits ProjectPartNode

    Private mIsCSystem As Boolean
    Public ReadOnly Property IsCSystem() As Boolean
        Get
            Return mIsCSystem
        End Get
    End Property

    Private mActive As Boolean
    Public Property Active() As Boolean
        Get
            Return mActive
        End Get
        Set(ByVal value As Boolean)
            mActive = value
            ' A bold font marks the active project.
            Me.NodeFont = New System.Drawing.Font(System.Drawing.SystemFonts.MessageBoxFont, CType(IIf(value, System.Drawing.FontStyle.Bold, System.Drawing.FontStyle.Regular), System.Drawing.FontStyle))
            ' Assigning Text again makes the tree measure the label again with the new font, so
            ' the bold text is not cut off.
            Me.Text = Me.Text
        End Set
    End Property

    Public ReadOnly Property Config() As Confignode
        Get
            ' This returns Nothing if the child at this index is missing or of another type. That
            ' happens whenever the constructor's child order changes.
            If Me.Nodes.Count > 0 AndAlso TypeOf (Me.Nodes.Item(0)) Is Confignode Then Return Me.Nodes.Item(0)
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Out() As Foldernode
        Get
            If Me.Nodes.Count > 1 AndAlso TypeOf (Me.Nodes.Item(1)) Is Foldernode Then Return Me.Nodes.Item(1)
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Doc() As Foldernode
        Get
            If Me.Nodes.Count > 2 AndAlso TypeOf (Me.Nodes.Item(2)) Is Foldernode Then Return Me.Nodes.Item(2)
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Src() As Foldernode
        Get
            If Me.Nodes.Count > 3 AndAlso TypeOf (Me.Nodes.Item(3)) Is Foldernode Then Return Me.Nodes.Item(3)
            Return Nothing
        End Get
    End Property

    Public Overrides Property FileSystemPath() As String
        Get
            Return MyBase.FileSystemPath
        End Get
        Set(ByVal value As String)
            ' The folders are placed next to the project file. For example, "Proj\Demo.prj" puts
            ' Out at "Proj\Out". During construction there are no children yet, so only the base
            ' path is set here.
            MyBase.FileSystemPath = value
            Dim mpath = Path.GetDirectoryName(value)
            If Out IsNot Nothing Then Out.FileSystemPath = Path.Combine(mpath, "Out")
            If Doc IsNot Nothing Then Doc.FileSystemPath = Path.Combine(mpath, "Doc")
            If Src IsNot Nothing Then Src.FileSystemPath = Path.Combine(mpath, "Source")
        End Set
    End Property

    Public ReadOnly Property Directory() As String
        Get
            Return Path.GetDirectoryName(Me.FileSystemPath)
        End Get
    End Property

    ''' <summary>
    ''' Deletes only the files directly inside Out, not subdirectories, then drops every node under
    ''' Out. Out must exist. Directory.GetFiles throws if the folder is missing on disk.
    ''' </summary>
    Sub ClearOutputDir()
        Dim opath = Out.FileSystemPath
        Dim sfiles = System.IO.Directory.GetFiles(opath)
        For Each sfile In sfiles
            BxProjectmanagerFilemanagment.DeleteFile(sfile)
        Next
        Out.Nodes.Clear()
    End Sub

    Private mMicrocontroller As BxMcs51Chip

    Public Property Chip() As BxMcs51Chip
        Get
            Return mMicrocontroller
        End Get
        Set(ByVal value As BxMcs51Chip)
            mMicrocontroller = value
        End Set
    End Property


    ''' <summary>
    ''' Writes generated code into the entry file and creates the header files. Does nothing when
    ''' there is no generated data. GeneratedData is cleared at the end, so a second call writes
    ''' nothing.
    ''' </summary>
    Private Sub CreateCEntryFile(ByVal srcfolderpath As String, ByVal file As FileNode)
        If Generator.GeneratedData Is Nothing Then Exit Sub
        Try
            ' Append mode adds to whatever the file already holds; a freshly created file simply
            ' receives the text from its start.
            Dim efs = New FileStream(file.FileSystemPath, FileMode.Append, FileAccess.Write)
            Dim cfwriter As New StreamWriter(efs, System.Text.Encoding.Unicode)
            If Generator.ChoosenMicrocontrollerPath IsNot Nothing Then
                cfwriter.WriteLine(String.Format("#include ""{0}""", Generator.ChoosenMicrocontrollerPath))
                ' Cleared after use, so the include line is written at most once.
                Generator.ChoosenMicrocontrollerPath = Nothing
            End If
            ' The arguments must match placeholders {0}-{5} of the localized template. {3} is
            ' always empty and {5} is the current time.
            cfwriter.WriteLine(String.Format(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Generator.SourceTemplates.ProgramSkeletonForMainFile, Generator.GeneratedData.InterruptCode, Generator.GeneratedData.InludeDirectives, Generator.GeneratedData.InitialisingCode, "", Generator.GeneratedData.AfterCode, Now.ToString))
            cfwriter.Close()
            efs.Close()
        Catch ex As Exception

        End Try

        ' A header is created only when its code is non-empty. If CreateFile fails, the
        ' IOException skips the remaining headers, and GeneratedData is then left set.
        If Not String.IsNullOrEmpty(Generator.GeneratedData.ConstantsDefinitionCode) Then
            Dim cfile = New FileNode(Path.Combine(srcfolderpath, "Constants.h"))
            cfile.ImageIndex = NodeImageIndex.Header
            cfile.SelectedImageIndex = NodeImageIndex.Header
            If Not BxProjectmanagerFilemanagment.CreateFile(cfile.FileSystemPath) Then Throw New IOException()
            If Generator.GeneratedData IsNot Nothing Then
                Try
                    Using hfs = New FileStream(cfile.FileSystemPath, FileMode.Append, FileAccess.Write)
                        Using cfwriter = New StreamWriter(hfs, System.Text.Encoding.Unicode)
                            cfwriter.WriteLine(Generator.GeneratedData.ConstantsDefinitionCode)
                        End Using
                    End Using
                Catch ex As Exception
                End Try
            End If
            ' The node is added even if writing the content failed.
            Src.Nodes.Add(cfile)
        End If

        If Not String.IsNullOrEmpty(Generator.GeneratedData.FunctionDefinitionCode) Then
            Dim cfile = New FileNode(Path.Combine(srcfolderpath, "Functions.h"))
            cfile.ImageIndex = NodeImageIndex.Header
            cfile.SelectedImageIndex = NodeImageIndex.Header
            If Not BxProjectmanagerFilemanagment.CreateFile(cfile.FileSystemPath) Then Throw New IOException()
            If Generator.GeneratedData IsNot Nothing Then
                Try
                    Using hfs = New FileStream(cfile.FileSystemPath, FileMode.Append, FileAccess.Write)
                        Using cfwriter = New StreamWriter(hfs, System.Text.Encoding.Unicode)
                            cfwriter.WriteLine(Generator.GeneratedData.FunctionDefinitionCode)
                        End Using
                    End Using
                Catch ex As Exception
                End Try
            End If
            Src.Nodes.Add(cfile)
        End If

        If Not String.IsNullOrEmpty(Generator.GeneratedData.InterruptServiceRoutines) Then
            Dim cfile = New FileNode(Path.Combine(srcfolderpath, "Interrupts.h"))
            cfile.ImageIndex = NodeImageIndex.Header
            cfile.SelectedImageIndex = NodeImageIndex.Header
            If Not BxProjectmanagerFilemanagment.CreateFile(cfile.FileSystemPath) Then Throw New IOException()
            If Generator.GeneratedData IsNot Nothing AndAlso Not String.IsNullOrEmpty(Generator.GeneratedData.InterruptServiceRoutines) Then
                Try
                    Using hfs = New FileStream(cfile.FileSystemPath, FileMode.Append, FileAccess.Write)
                        Using cfwriter = New StreamWriter(hfs, System.Text.Encoding.Unicode)
                            cfwriter.WriteLine(Generator.GeneratedData.InterruptServiceRoutines)
                        End Using
                    End Using
                Catch ex As Exception
                End Try
            End If
            Src.Nodes.Add(cfile)
        End If


        If Generator.GeneratedData IsNot Nothing AndAlso Not String.IsNullOrEmpty(Generator.GeneratedData.LcdUserChars) Then
            Dim cfile = New FileNode(Path.Combine(srcfolderpath, "LCD_USER_CHARS.h"))
            cfile.ImageIndex = NodeImageIndex.Header
            cfile.SelectedImageIndex = NodeImageIndex.Header
            If Not BxProjectmanagerFilemanagment.CreateFile(cfile.FileSystemPath) Then Throw New IOException()
            If Generator.GeneratedData IsNot Nothing AndAlso Not String.IsNullOrEmpty(Generator.GeneratedData.LcdUserChars) Then
                Try
                    Using hfs = New FileStream(cfile.FileSystemPath, FileMode.Append, FileAccess.Write)
                        Using cfwriter = New StreamWriter(hfs, System.Text.Encoding.Unicode)
                            cfwriter.WriteLine(Generator.GeneratedData.LcdUserChars)
                        End Using
                    End Using
                Catch ex As Exception
                End Try
            End If
            Src.Nodes.Add(cfile)

        End If
        ' Consumed here, so the same generated code is never written into another project.
        Generator.GeneratedData = Nothing
    End Sub

    ''' <summary>
    ''' path is the project file; Out, Doc and Source are built in its directory.
    ''' </summary>
    Public Sub New(ByVal isCSystem As Boolean, ByVal name As String, ByVal path As String, ByVal aMicrocontroller As BxMcs51Chip, Optional ByVal includeMainfile As Boolean = False)
        MyBase.New()
        mMicrocontroller = aMicrocontroller
        Me.ToolTipText = path
        mIsCSystem = isCSystem
        Me.ImageKey = "project"
        If isCSystem Then Me.ImageKey = "cproject"
        Me.SelectedImageKey = Me.ImageKey
        Me.FileSystemPath = path
        Dim dirpath = System.IO.Path.GetDirectoryName(path)
        Dim outfolderpath = System.IO.Path.Combine(dirpath, "Out")
        Dim docfolderpath = System.IO.Path.Combine(dirpath, "Doc")
        Dim srcfolderpath = System.IO.Path.Combine(dirpath, "Source")
        ' This order fixes the indexes read by Config, Out, Doc and Src.
        Me.Nodes.AddRange(New TreeNode() {New Confignode(), New Foldernode(outfolderpath, True, True), New Foldernode(docfolderpath, True, True), New Foldernode(srcfolderpath, True, True)})
        Me.Name = name
        Me.Text = name

        If includeMainfile Then
            If isCSystem Then
                Dim file = New FileNode(System.IO.Path.Combine(srcfolderpath, "Main.c"))
                file.SelectedImageIndex = file.ImageIndex
                file.ImageIndex = NodeImageIndex.CSource
                file.SelectedImageIndex = file.ImageIndex
                If Not BxProjectmanagerFilemanagment.CreateFile(file.FileSystemPath) Then Throw New IOException()
                Src.Nodes.Add(file)
                ' File.Create truncates, so Main.c always starts empty.
                System.IO.File.Create(file.FileSystemPath).Close()
            Else
                Dim file = New FileNode(System.IO.Path.Combine(srcfolderpath, "MAIN.ASM"))
                file.ImageIndex = NodeImageIndex.Assembler
                file.SelectedImageIndex = file.ImageIndex
                If Not BxProjectmanagerFilemanagment.CreateFile(file.FileSystemPath) Then Throw New IOException()
                Src.Nodes.Add(file)
                ' In the assembler project the generated code goes into MAIN.ASM.
                CreateCEntryFile(srcfolderpath, file)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the search state on every file-system node below this project. Children of other
    ''' types are skipped together with their subtrees.
    ''' </summary>
    Public Sub ClearTreeSearchStates()
        Dim node As BaseFileSystemNode
        For Each item As TreeNode In Me.Nodes
            node = TryCast(item, BaseFileSystemNode)
            If node IsNot Nothing Then ClearTreeSearchStates(node)
        Next
    End Sub

    Private Sub ClearTreeSearchStates(ByVal n As BaseFileSystemNode)
        n.TreeSearchState = TreeSearchState.White
        Dim node As BaseFileSystemNode
        For Each item As TreeNode In n.Nodes
            node = TryCast(item, BaseFileSystemNode)
            If node IsNot Nothing Then ClearTreeSearchStates(node)
        Next
    End Sub

    ''' <summary>
    ''' Only Source and Doc are listed; Out is not. Both folders must exist, or the recursive call
    ''' fails on Nothing.
    ''' </summary>
    Public Function GetAllFiles() As String()
        Dim files As New List(Of String)
        files.AddRange(GetAllFiles(Src))
        files.AddRange(GetAllFiles(Doc))
        Return files.ToArray
    End Function

    ''' <summary>
    ''' Depth-first: a folder's own files come before those of its subfolders.
    ''' </summary>
    Private Function GetAllFiles(ByVal mFolder As Foldernode) As String()
        Dim files As New List(Of String)
        Dim jfiles = mFolder.GetFiles
        For Each jfile In jfiles
            files.Add(jfile.FileSystemPath)
        Next
        Dim folder As Foldernode

        For Each etr As TreeNode In mFolder.Nodes
            folder = TryCast(etr, Foldernode)
            If folder IsNot Nothing Then files.AddRange(GetAllFiles(folder))
        Next
        Return files.ToArray
    End Function


    ''' <summary>
    ''' Falls through to the default False when the name is invalid or already taken. Text and Name
    ''' are kept equal.
    ''' </summary>
    Public Overrides Function TryPostParseText(ByVal text As String) As Boolean

        If IsNameValid(text) AndAlso Not SystemnodeExists(text) Then
            Me.Text = text
            Me.Name = text
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns True when there is no parent, so a detached node cannot be renamed. The comparison
    ''' ignores case and skips this node itself. The message appears once, at the first clash.
    ''' </summary>
    Private Function SystemnodeExists(ByVal t As String) As Boolean
        Dim exists As Boolean
        Dim index As Integer
        If Parent Is Nothing Then
            Return True
        End If
        While Not (exists) AndAlso (index < Parent.Nodes.Count)
            If String.Compare(Parent.Nodes(index).Text, t, True) = 0 AndAlso Parent.Nodes(index) IsNot Me Then
                exists = True
                MsgBox(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Messages.ThisNameIsAlreadyinUse, MsgBoxStyle.Information, My.Application.Info.ProductName)
            End If
            index += 1
        End While
        Return exists
    End Function

    Public Function GetAssemblerEntryFile() As String
        Dim filepath = Path.Combine(Src.FileSystemPath, "MAIN.ASM")
        ' The upper-case name is tried first, then ".asm"; Nothing if neither exists.
        If Not System.IO.File.Exists(filepath) Then filepath = Path.Combine(Src.FileSystemPath, "MAIN.asm")
        If Not System.IO.File.Exists(filepath) Then filepath = Nothing
        Return filepath
    End Function

End Class
End Namespace
