Imports Bridalio.Windows.Forms
Imports Bridalio.Localizer
Imports Bridalio.Shared.CALTAVEX

Namespace Bridalio.Progstudio
    ''' <summary>
    ''' Represents a folder in the projecttree (visualises the directory system).
    ''' </summary>
    ''' <remarks>see <see cref="BxProgstudio"/></remarks>
    Public Class Foldernode
        Inherits BaseFileSystemNode
        ''' <summary>
        ''' Visits every project file; the action picks the ones it handles. With
        ''' IncludeSubDirs it descends into every child folder, non-project folders included.
        ''' </summary>
        Public Shared Sub ForEachSubFile(ByVal folder As Foldernode, ByVal IncludeSubDirs As Boolean, ByVal fileAction As Action(Of FileNode))
            ' The children are taken first, so nodes the action adds to the folder are not visited.
            For Each child As TreeNode In folder.Nodes.Cast(Of TreeNode).ToArray()
                Dim chilsubd As FileNode = TryCast(child, FileNode)
                If chilsubd IsNot Nothing AndAlso Not chilsubd.IsNonProjectFile Then
                    fileAction(chilsubd)
                ElseIf IncludeSubDirs Then
                    Dim chFolder As Foldernode = TryCast(child, Foldernode)
                    If chFolder IsNot Nothing Then
                        ForEachSubFile(chFolder, IncludeSubDirs, fileAction)
                    End If
                End If
            Next
        End Sub

        Private m_sn As Boolean
        Public Property ShowNonProjectFiles As Boolean
            Get
                Return m_sn
            End Get
            Set(ByVal value As Boolean)
                ' The guard keeps ResyncNonProjectFiles from running again for an unchanged value.
                ' It also stops the recursive propagation at subfolders already in the requested
                ' state.
                If m_sn <> value Then
                    m_sn = value
                    ResyncNonProjectFiles()
                End If
            End Set
        End Property

        Public Sub New(ByVal path As String)
            Me.New(path, False)
        End Sub

        Public Sub New(ByVal path As String, ByVal locked As Boolean)
            Me.New(path, locked, False)
        End Sub

        ''' <summary>
        ''' Creates a new Foldernode and adds a directory to the given path if it doesn't already exists.
        ''' </summary>
        ''' <param name="path">the Path to the directory</param>
        ''' <param name="locked">sets the <see cref="BaseFileSystemNode.Locked">BaseFileSystemNode.Locked</see>-Property</param>
        ''' <param name="readonlyFlag">sets the <see cref="BaseFileSystemNode.Readonly">BaseFileSystemNode.Readonly</see>-Property</param>
        ''' <exception cref="System.IO.IOException">if the directory could not be created</exception>
        Public Sub New(ByVal path As String, ByVal locked As Boolean, ByVal readonlyFlag As Boolean)
            MyBase.New()

            If locked Then
                Me.ImageKey = "blocked_folder"
                Me.SelectedImageKey = Me.ImageKey
            Else
                Me.ImageKey = "folder"
                Me.SelectedImageKey = Me.ImageKey
            End If

            ' The setter also sets Text and ToolTipText. The node has no children yet, so nothing
            ' is rebased.
            FileSystemPath = path
            Me.Locked = locked
            IsFolder = True
            [Readonly] = readonlyFlag

            ' A node is only built when CreateFolder returns True; otherwise an IOException
            ' without a message is thrown. This also applies to nodes made by AddFolderNode.
            If Not BxProjectmanagerFilemanagment.CreateFolder(path) Then
                Throw New System.IO.IOException()
            End If

            MyBase.Text = System.IO.Path.GetFileName(FileSystemPath)
        End Sub


        Public Overrides Property FileSystemPath As String
            <DebuggerStepThrough()>
            Get
                Return MyBase.FileSystemPath
            End Get
            Set(ByVal value As String)
                MyBase.FileSystemPath = value
                Me.Text = System.IO.Path.GetFileName(FileSystemPath)
                Me.ToolTipText = value
                ' Every child must derive from BaseFileSystemNode, or this loop throws
                ' InvalidCastException. Each child path is rebuilt from the child's Text, so Text
                ' must be the child's file or folder name. Child folders repeat this through their
                ' own setter, so a whole subtree follows a rename: C:\p\src to C:\p\lib turns
                ' child "a.vb" into C:\p\lib\a.vb.
                For Each n As BaseFileSystemNode In Me.Nodes
                    n.FileSystemPath = System.IO.Path.Combine(FileSystemPath, n.Text)
                Next
            End Set
        End Property

        ''' <summary>
        ''' Only direct FileNode children, in tree order; subfolders are neither returned nor
        ''' searched.
        ''' </summary>
        Public Function GetFiles() As FileNode()
            Dim ret As New List(Of FileNode)
            For Each child As TreeNode In Nodes
                If TypeOf child Is Foldernode Then
                Else
                    Dim fnode As FileNode = TryCast(child, FileNode)
                    If fnode IsNot Nothing Then
                        ret.Add(fnode)
                    End If
                End If
            Next

            Return ret.ToArray()
        End Function

        ''' <summary>
        ''' Gets the files contained in this folder that match the searching pattern.
        ''' </summary>
        ''' <param name="pattern">a search pattern that contains a wildcard (*)</param>
        ''' <returns>an array that contains all of the files matching the seaching pattern.</returns>
        ''' <exception cref="System.ArgumentException">
        ''' Occurs if no wildcard is defined.
        ''' </exception>
        Public Function GetFiles(ByVal pattern As String) As FileNode()
            ' pattern must contain '*', or ArgumentException is thrown; a null pattern throws
            ' before that check. The split is at the first '*', and postfix keeps the '*': for
            ' "main*", prefix is "main" and postfix is "*".
            Dim wIndex As String = pattern.IndexOf("*")

            ' split path at the wildcard char
            Dim prefix As String
            Dim postfix As String
            If wIndex >= 0 Then
                prefix = pattern.Substring(0, wIndex)
                postfix = pattern.Substring(wIndex)
            Else
                Throw New ArgumentException("invalid search pattern")
            End If

            Dim ret As New List(Of FileNode)
            For Each child As TreeNode In Nodes
                Dim fnode As FileNode = TryCast(child, FileNode)

                If TypeOf child Is Foldernode Then
                    Continue For
                End If

                If fnode IsNot Nothing Then
                    ' The prefix is compared with the whole name without extension, not as a
                    ' leading part. So "main*" matches main.vb and main.txt but not mainform.vb.
                    Dim filename As String = System.IO.Path.GetFileNameWithoutExtension(fnode.FileSystemPath)
                    Dim extention As String = System.IO.Path.GetExtension(fnode.FileSystemPath)

                    ' the prefix should be same, or if the prefix is empty it is left out.
                    If prefix <> "" AndAlso Not prefix.Equals(filename, StringComparison.InvariantCultureIgnoreCase) Then
                        Continue For
                    End If
                    ' the postfix should be same, or if the postfix is "*", it is also left out.
                    If postfix <> "*" AndAlso Not postfix.Substring(1).Equals(extention, StringComparison.CurrentCultureIgnoreCase) Then
                        Continue For
                    End If

                    ret.Add(fnode)
                End If
            Next


            Return ret.ToArray()
        End Function

        Public Function GetSubfolders() As Foldernode()
            Dim ret As New List(Of Foldernode)
            For Each child As TreeNode In Nodes
                Dim fnode As Foldernode = TryCast(child, Foldernode)
                If fnode IsNot Nothing Then
                    ret.Add(fnode)
                End If
            Next

            Return ret.ToArray()
        End Function

        ''' <summary>
        ''' Gets the next Folder within the current foldernode or nothing if no directory follows.
        ''' </summary>
        Public ReadOnly Property NextFolder() As Foldernode
            Get
                ' Nothing when the next sibling is not a Foldernode or there is none.
                Return TryCast(Me.NextNode, Foldernode)
            End Get
        End Property


        ''' <summary>
        ''' value is the edited label. Returns False for an empty name, a folder already gone from
        ''' disk, a failed or declined target check, or a sibling folder with the same name. Any
        ''' exception not handled inside also yields False.
        ''' </summary>
        Public Overrides Function TryPostParseText(ByVal value As String) As Boolean
            If String.IsNullOrEmpty(value) Then
                Return False
            Else
                Try

                    Dim olDpath As String = Nothing
                    Dim newPath As String = Nothing
                    If Not Me.TestOldPath(olDpath) OrElse Not TestNewPath(value, newPath) Then
                        Return False
                    End If

                    Dim newname As String = System.IO.Path.GetFileName(newPath)

                    ' check if the new name is not yet in Siblings
                    If ParentFolderNode IsNot Nothing Then
                        ' TestNewPath runs before this check, so if the user agreed to overwrite,
                        ' the existing target directory and its node are already gone. This node
                        ' is itself among the siblings, so renaming to its own name or a case-only
                        ' variant returns False.
                        For Each fnode As Foldernode In ParentFolderNode.GetSubfolders()
                            If String.Compare(fnode.Text, newname, True) = 0 Then
                                Return False
                            End If
                        Next
                    End If

                    Dim renamesucced As Boolean = False

                    ' Each handled exception shows a message and returns False.
                    Try
                        ' The directory is moved on disk before the node changes, so if Move
                        ' throws, the node keeps its old path and place.
                        System.IO.Directory.Move(olDpath, newPath)
                        renamesucced = True
                        ' set new path then
                        FileSystemPath = newPath

                        Dim p As Foldernode = ParentFolderNode
                        If p IsNot Nothing Then
                            p.Nodes.Remove(Me)
                            ' add new node to parents children
                            If p.Nodes.Count = 0 Then
                                p.Nodes.Add(Me)
                            Else
                                ' Me has been removed, so the scan sees only the siblings. It
                                ' stops one past the first folder named later than the new name
                                ' (ignoring case) or the first file, which keeps folders sorted
                                ' ahead of files; hence Insert at i - 1. For siblings [a, c, x.vb]
                                ' and new name "b", i ends at 2 and the node goes in at 1.
                                Dim i As Integer = 0
                                Dim before As Boolean = False
                                While i < p.Nodes.Count AndAlso Not before
                                    If ((TypeOf p.Nodes.Item(i) Is Foldernode) AndAlso
                                    (String.Compare(p.Nodes.Item(i).Text, newname, True) > 0)) OrElse
                                    (TypeOf p.Nodes.Item(i) Is FileNode) Then

                                        before = True
                                    End If
                                    i += 1

                                End While

                                If before Then
                                    p.Nodes.Insert(i - 1, Me)
                                Else
                                    p.Nodes.Add(Me)
                                End If
                            End If
                            If Treeview IsNot Nothing Then
                                Treeview.SelectedNode = Me
                            End If
                        End If

                    Catch ex As System.IO.DirectoryNotFoundException
                        MsgBox(StringProvider.Strings.Files.Messages.InternalIOExceptionOccured & vbCrLf & ex.ToString(), MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                        Return False
                    Catch ex As System.IO.PathTooLongException
                        MsgBox(StringProvider.Strings.Files.Messages.PathIsTooLongException, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                        Return False
                    Catch ex As ArgumentException
                        MsgBox(StringProvider.Strings.Files.Messages.InvalidFilenamePleaseCorrectAndRetry, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                        Return False
                    Catch ex As UnauthorizedAccessException
                        MsgBox(StringProvider.Strings.Files.Messages.InternalIOExceptionOccured & vbCrLf & ex.ToString(), MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                        Return False
                    Catch ex As System.IO.IOException
                        MsgBox(StringProvider.Strings.Files.Messages.InternalIOExceptionOccured & vbCrLf & ex.ToString(), MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                        Return False
                    End Try


                    ' renamesucced is set as soon as Move returns; an exception caught above
                    ' during the later tree updates yields False.
                    Return renamesucced
                Catch ex As Exception
                    Return False
                End Try
            End If

        End Function

        ''' <summary>
        ''' Fails when the directory is no longer at FileSystemPath, for example after an earlier
        ''' call already moved it.
        ''' </summary>
        Private Function TestOldPath(ByRef oldPath As String) As Boolean
            ' check if the filesystemobject was moved or renamed already. this may occur on reposition of a filenode or multiple calls.
            If Not System.IO.Directory.Exists(FileSystemPath) Then
                Return False
            Else
                oldPath = FileSystemPath ' (then "current" file in the fs should be equal to 'olddirectory')
            End If

            Return True
        End Function

        ''' <summary>
        ''' newPath is the new name only; resultPath receives it combined with the current parent
        ''' directory. Returns False after a message, or when the user declines to overwrite.
        ''' </summary>
        Private Function TestNewPath(ByVal newPath As String, ByRef resultPath As String) As Boolean

            If String.IsNullOrEmpty(newPath) Then
                Throw New ArgumentNullException("value")
            End If

            Dim trimmedPath As String
            Try
                trimmedPath = System.IO.Path.GetDirectoryName(FileSystemPath)
            Catch ex As ArgumentException

                MsgBox(StringProvider.Strings.Files.Messages.InvalidFilenamePleaseCorrectAndRetry, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                Return False
            Catch ex As System.IO.PathTooLongException
                MsgBox(StringProvider.Strings.Files.Messages.PathIsTooLongException, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                Return False
            End Try


            ' GetDirectoryName returns Nothing for a root such as "C:\", so the root itself serves
            ' as the parent directory here.
            If trimmedPath Is Nothing Then
                ' this is nothing (null), if we have a root folder
                If System.IO.Path.IsPathRooted(FileSystemPath) Then
                    Try
                        trimmedPath = System.IO.Path.GetPathRoot(FileSystemPath)
                    Catch ex As Exception
                        MsgBox(StringProvider.Strings.Files.Messages.InternalIOExceptionOccured, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                        Return False
                    End Try

                    If trimmedPath Is Nothing Then
                        MsgBox(StringProvider.Strings.Files.Messages.InternalIOExceptionOccured, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                        Return False
                    End If
                Else
                    MsgBox(StringProvider.Strings.Files.Messages.InternalIOExceptionOccured, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                    Return False
                End If
            End If

            Dim newDname As String = Nothing
            Try
                ' Path.Combine returns newPath unchanged when newPath is rooted, so an absolute
                ' name moves the folder there instead of renaming it in place. For FileSystemPath
                ' "C:\p\src" and "lib" the result is "C:\p\lib".
                newDname = System.IO.Path.Combine(trimmedPath, newPath)
            Catch ex As ArgumentNullException
                ' will not occur, as we assignt trimmed like this
            Catch ex As ArgumentException
                MsgBox(StringProvider.Strings.Files.Messages.InvalidFilenamePleaseCorrectAndRetry, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                Return False
            End Try

            ' ask if the newly named folder exists
            If String.Compare(newDname, FileSystemPath, True) <> 0 AndAlso System.IO.Directory.Exists(newDname) Then
                ' DefaultButton2 makes No the default answer. Yes deletes the existing directory
                ' recursively and removes its node from the parent before the move. A failed
                ' delete returns False and leaves that node in place.
                If MsgBox(String.Format(StringProvider.Strings.Files.Messages.FolderXAlreadyExistsError, newDname), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, My.Application.Info.ProductName) = MsgBoxResult.Yes Then
                    Try
                        System.IO.Directory.Delete(newDname, True)

                        If ParentFolderNode IsNot Nothing Then
                            ParentFolderNode.RemoveSubFolder(newDname)
                        End If

                    Catch ex As Exception
                        MsgBox(StringProvider.Strings.Files.Messages.InternalIOExceptionOccured, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                        Return False
                    End Try
                Else
                    Return False
                End If

            End If

            resultPath = newDname
            Return True
        End Function

        Public Function NextFreeNodeName(ByVal testname As String) As String
            Return BxPathUtility.GetNextFreeName(FileSystemPath, testname)
        End Function

        Public Function RemoveSubFolder(ByVal fullpath As String) As Boolean
            Dim success As Boolean
            ' Runs backwards so that RemoveAt does not shift children still to be visited. Every
            ' direct child folder with that path (ignoring case) is removed; False means none
            ' matched.
            For i As Integer = Nodes.Count - 1 To 0 Step -1
                Dim nodetoremove As Foldernode = TryCast(Nodes(i), Foldernode)
                If nodetoremove IsNot Nothing AndAlso String.Compare(nodetoremove.FileSystemPath, fullpath, True) = 0 Then
                    Nodes.RemoveAt(i)
                    success = True
                End If
            Next
            Return success
        End Function

        Public Function RemoveFile(ByVal fullpath As String) As Boolean
            Dim success As Boolean
            ' Same backward removal as RemoveSubFolder, for direct file children.
            For i As Integer = (Nodes.Count) - 1 To 0 Step -1
                Dim nodetoremove As FileNode = TryCast(Nodes(i), FileNode)
                If nodetoremove IsNot Nothing AndAlso (String.Compare(nodetoremove.FileSystemPath, fullpath, True) = 0) Then
                    Nodes.RemoveAt(i)
                    success = True
                End If
            Next
            Return success
        End Function


        Public Function AddFileNode(ByVal fullpath As String, ByVal imageIndex As Integer) As FileNode
            Dim fsName As String = System.IO.Path.GetFileName(fullpath)
            Dim newNode As New FileNode(fullpath, imageIndex)
            If Nodes.Count = 0 Then
                Nodes.Add(newNode)
            Else
                ' Scans to one past the first file named later than the new one, ignoring case.
                ' Folders are skipped, so files stay after them, and Insert at i - 1 undoes the
                ' overshoot. For files [a.vb, c.vb] and b.vb, i ends at 2 and the node goes in at
                ' 1. With no later file the node is appended. No duplicate check is made.
                Dim i As Integer = 0
                Dim before As Integer = 0
                While i < Nodes.Count AndAlso (Not (before < 0))

                    If (TypeOf Nodes.Item(i) Is FileNode) AndAlso
                    (String.Compare(Nodes.Item(i).Text, fsName, True) > 0) Then
                        before = -1
                    End If
                    i += 1
                End While
                If Not before = 0 Then
                    Nodes.Insert(i - 1, newNode)
                Else
                    Nodes.Add(newNode)
                End If
            End If
            Return newNode
        End Function

        ''' <summary>
        ''' Returns Nothing, adding no node, when this node is not in a tree or the tree's top-level
        ''' control is not a BxProgStudio. The image index comes from its Projectmanager1.
        ''' </summary>
        Public Function AddFileNode(ByVal filePath As String) As FileNode
            If Treeview IsNot Nothing Then
                Dim bx As BxProgStudio = TryCast(Treeview.TopLevelControl, BxProgStudio)
                If bx IsNot Nothing Then
                    Return AddFileNode(filePath, bx.Projectmanager1.GetImageIndex(filePath))
                End If
            End If
            Return Nothing
        End Function

        Public Function AddFolderNode(ByVal fullpath As String) As Foldernode
            Dim name = System.IO.Path.GetFileName(fullpath)
            ' Constructing the node calls CreateFolder for fullpath and throws IOException if that
            ' fails.
            Dim newNode As New Foldernode(fullpath)

            If Nodes.Count = 0 Then
                Nodes.Add(newNode)
            Else
                ' Inserts before the first folder named later (ignoring case) or before the first
                ' file, so folders stay sorted ahead of files. i overshoots by one, hence i - 1.
                Dim i As Integer = 0
                Dim before As Integer = 0
                While i < Nodes.Count AndAlso (Not (before < 0))
                    If ((TypeOf Nodes.Item(i) Is Foldernode) AndAlso
                    (String.Compare(Nodes.Item(i).Text, name, True) > 0)) OrElse
                    (TypeOf Nodes.Item(i) Is FileNode) Then
                        before = -1
                    End If
                    i += 1
                End While
                If Not before = 0 Then
                    Nodes.Insert(i - 1, newNode)
                Else
                    Nodes.Add(newNode)
                End If
            End If
            Return newNode
        End Function

        Public Overrides Function IsFileSystemSynchronisationValid() As Boolean
            Dim succes As Boolean = True
            If Not System.IO.Directory.Exists(FileSystemPath) Then
                MsgBox(String.Format(StringProvider.Strings.Files.Messages.IOErrorCantFindFolderX, FileSystemPath), MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                succes = False
            End If
            Return succes
        End Function

        Public Function IsFilePathValidForInsert(ByVal fullpath As String) As Boolean
            ' Yes deletes the existing file from disk before its node is removed. If the delete
            ' fails, False is returned and the node stays. True means the path is free.
            If System.IO.File.Exists(fullpath) Then
                If MsgBox(String.Format(StringProvider.Strings.Files.Messages.FileXAlreadyExistsDelete, fullpath), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, My.Application.Info.ProductName) = MsgBoxResult.Yes Then
                    Try
                        System.IO.File.Delete(fullpath)
                    Catch ex As Exception
                        MsgBox(StringProvider.Strings.Files.Messages.InternalIOExceptionOccured, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                        Return False
                    End Try
                    Me.RemoveFile(fullpath)
                Else
                    Return False
                End If
            End If

            Return True
        End Function

        Public Function IsFolderPathValidForInsert(ByVal fullpath As String) As Boolean
            If (System.IO.Directory.Exists(fullpath)) Then
                If MsgBox(String.Format(StringProvider.Strings.Files.Messages.FolderXAlreadyExistsError, fullpath), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, My.Application.Info.ProductName) = MsgBoxResult.Yes Then
                    Try
                        ' Recursive delete. The node is removed only after the delete succeeds.
                        System.IO.Directory.Delete(fullpath, True)
                    Catch ex As Exception
                        MsgBox(StringProvider.Strings.Files.Messages.InternalIOExceptionOccured, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                        Return False
                    End Try
                    ' Remove the tree node of the deleted folder.
                    Me.RemoveSubFolder(fullpath)
                Else
                    Return False
                End If
            End If

            Return True
        End Function

        Public Sub ResyncNonProjectFiles()
            ' The children are snapshotted before any change. Nodes added below are therefore not
            ' matched against, and Remove inside the loops does not disturb the enumeration.
            Dim eFilenodes() As FileNode = GetFiles()
            Dim eFolders() As Foldernode = GetSubfolders()

            ' Resync is only necessary if in non projectfilemode.
            If m_sn Then
                ' if he folder itself does not exist, we've nothing to do but remove scheme.
                If Not System.IO.Directory.Exists(FileSystemPath) Then
                    ' A missing directory removes this node from its parent and returns without
                    ' passing the setting on to subfolders.
                    MsgBox("Ordner " & FileSystemPath & " konnte nicht gefunden werden.", MsgBoxStyle.Critical, "Fehler")
                    ' remove yourself from parents children
                    If Parent IsNot Nothing Then
                        Parent.Nodes.Remove(Me)
                    End If
                    Return
                End If

                ' add files if files exists in directory but not in scheme
                For Each fi In System.IO.Directory.GetFiles(FileSystemPath)
                    ' Matching is by full path, ignoring case. New files get image index 0 and are
                    ' flagged as non-project files.
                    Dim found As Boolean = False
                    Dim i As Integer = 0
                    While Not found AndAlso i < eFilenodes.Length
                        If eFilenodes(i).FileSystemPath.Equals(fi, StringComparison.CurrentCultureIgnoreCase) Then
                            found = True
                        End If
                        i += 1
                    End While

                    ' if file is not in sceme, add it to sceme.
                    If Not found Then
                        Dim nn As FileNode = AddFileNode(fi, NodeImageIndex.Unknown)
                        nn.IsNonProjectFile = True ' mark it as nonprojectfile

                    End If

                Next

                ' add folders if folders exist in directory but not in scheme
                For Each folder In System.IO.Directory.GetDirectories(FileSystemPath)
                    Dim found As Boolean = False
                    Dim i As Integer = 0
                    ' it should not be enlisted!
                    Dim dfolder As String = System.IO.Path.GetFileName(folder)
                    ' Folders whose name starts with "." are never added, so their subtrees are
                    ' not visited.
                    If dfolder.StartsWith(".") Then
                        found = True
                    Else
                        While Not found AndAlso i < eFolders.Length
                            If eFolders(i).FileSystemPath.Equals(folder, StringComparison.CurrentCultureIgnoreCase) Then
                                found = True
                            End If
                            i += 1
                        End While
                    End If

                    ' if folder is not in sceme, add it to sceme.
                    If Not found Then
                        Dim nn As Foldernode = AddFolderNode(folder)
                        nn.IsNonProjectFile = True ' mark it as nonprojectfile
                    End If

                Next

            Else
                ' remove all nonprojectfiles
                For Each bn In eFilenodes
                    ' Only flagged nodes are removed; project files and folders stay.
                    If Not bn.IsNonProjectFile Then
                        Continue For
                    Else
                        bn.Remove()
                    End If
                Next

                For Each bn2 In eFolders
                    If Not bn2.IsNonProjectFile Then
                        Continue For
                    Else
                        bn2.Remove()
                    End If
                Next
            End If

            ' The list is read again after the adds and removals so that new folders receive the
            ' setting too. They start with m_sn False, so setting True makes each list its own
            ' contents, filling the subtree recursively.
            eFolders = GetSubfolders()

            For Each f As Foldernode In eFolders
                f.ShowNonProjectFiles = ShowNonProjectFiles
            Next
        End Sub

        Protected Overrides Sub OnIsNonProjectItemChanged(ByVal e As System.EventArgs)
            If IsNonProjectFile Then
                Me.ImageKey = "injector_folder"
                Me.SelectedImageKey = "injector_folder_sel"
            Else
                Me.ImageKey = "folder"
                Me.SelectedImageKey = "folder"
            End If
        End Sub

        ' This function copies the contents of this directory (files and its subdirectories) to the passed path object.
        Public Sub CopyContentsTo(ByVal destinationFolder As Foldernode)
            ' first create directories
            For Each dir As Foldernode In GetSubfolders()
                ' Folders come first: AddFolderNode's constructor creates the target directory
                ' before the recursion copies into it. Only what the tree lists is copied, so
                ' files absent from the tree, such as hidden non-project files, stay behind.
                Dim bnoderef As Foldernode = destinationFolder.AddFolderNode(System.IO.Path.Combine(destinationFolder.FileSystemPath, dir.Text))
                dir.CopyContentsTo(bnoderef)
            Next

            ' then create files
            For Each file As FileNode In GetFiles()
                Dim bfpref As String = System.IO.Path.Combine(destinationFolder.FileSystemPath, file.Text)
                ' File.Copy does not overwrite, so an existing destination file throws IOException
                ' and stops the copy partway, leaving earlier copies in place. Outside a
                ' BxProgStudio tree, AddFileNode returns Nothing, so the file is copied but gets
                ' no node.
                System.IO.File.Copy(file.FileSystemPath, bfpref)
                destinationFolder.AddFileNode(bfpref)
            Next
        End Sub
    End Class
End Namespace
