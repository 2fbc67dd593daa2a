Imports Bridalio.Progstudio
Imports Bridalio.Windows.Forms
Imports System.IO
Imports System.Windows.Forms
Imports Bridalio.Localizer

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Attaches itself to the owner's tree in the constructor, so every drag on that tree goes
    ''' through this class. Nothing here detaches the handlers.
    ''' </summary>
    Public Class BxProjectmanagerDragNDrop

        Private _owner As BxProjectmanager

        Public Sub New(owner As BxProjectmanager)
            Me._owner = owner
            AddHandler owner.Tree.BeforeItemDrag, AddressOf Tree_BeforeItemDrag
            AddHandler owner.Tree.BeforeDragOver, AddressOf Tree_BeforeDragOver
            AddHandler owner.Tree.BeforeDragDrop, AddressOf Tree_BeforeDragDrop
        End Sub

        ''' <summary>
        ''' Walks up from startNode through its parents. Returns True if the node passed as treeview
        ''' is startNode or one of its ancestors. This stops a node from being dropped onto itself
        ''' or into its own subtree.
        ''' </summary>
        Private Shared Function droppedOnTarget(ByVal treeview As TreeNode, ByVal startNode As TreeNode) As Boolean
            Dim scanNode As TreeNode = startNode
            Do While scanNode IsNot Nothing
                If scanNode Is treeview Then
                    Return True
                End If
                scanNode = scanNode.Parent
            Loop
            Return False
        End Function

        ''' <summary>
        ''' Only unlocked BaseNode items may be dragged. Anything else cancels the drag before it
        ''' starts.
        ''' </summary>
        Private Sub Tree_BeforeItemDrag(ByRef cancel As Boolean, e As ItemDragEventArgs)
            Dim node As BaseNode
            node = TryCast(e.Item, BaseNode)
            If node Is Nothing OrElse node.Locked Then
                cancel = True
            End If
        End Sub

        Private Sub Tree_BeforeDragOver(ByRef cancel As Boolean, e As DragEventArgs)

            ' cancel is set before any early exit, so every path below leaves it True.
            cancel = True

            If Not e.Data.GetDataPresent(DataFormats.Serializable) Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            Dim dragNodeBase = CType(e.Data.GetData(DataFormats.Serializable), BaseFileSystemNode)

            ' e.X and e.Y are screen coordinates, so they are converted to tree client coordinates
            ' before the hit test.
            Dim targetnode As BxDragDropTreeNode = _owner.Tree.GetNodeAt(_owner.Tree.PointToClient(New Point(e.X, e.Y)))
            If targetnode Is Nothing Then
                _owner.Tree.SelectedNode = Nothing
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            Dim targetfolder = TryCast(targetnode, Foldernode)
            Dim targetfile = TryCast(targetnode, FileNode)
            If targetfolder Is Nothing AndAlso targetfile Is Nothing Then
                _owner.Tree.SelectedNode = Nothing
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            ' Selects the hovered node, which Tree_BeforeDragDrop later reads through SelectedNode
            ' to find the target.
            _owner.Tree.SelectedNodes.Clear()
            _owner.Tree.SelectedNode = targetnode


            ' Ziel darf nicht Quelle sein
            If droppedOnTarget(dragNodeBase, targetnode) Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            ' KeyState bits: 4 is Shift, 8 is Ctrl, 32 is Alt. Alt, or Ctrl+Alt, asks for Link,
            ' Shift for Move and Ctrl for Copy. With no modifier the effect is Move if allowed.
            ' The order matters because Ctrl+Alt must be tested before Ctrl alone.
            If (e.KeyState And (32 Or 8)) = (32 Or 8) And (e.AllowedEffect And DragDropEffects.Link) = DragDropEffects.Link Then
                e.Effect = DragDropEffects.Link
            ElseIf (e.KeyState And 32) = 32 And (e.AllowedEffect And DragDropEffects.Link) = DragDropEffects.Link Then
                e.Effect = DragDropEffects.Link
            ElseIf (e.KeyState And 4) = 4 And (e.AllowedEffect And DragDropEffects.Move) = DragDropEffects.Move Then
                e.Effect = DragDropEffects.Move
            ElseIf (e.KeyState And 8) = 8 And (e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy Then
                e.Effect = DragDropEffects.Copy
            ElseIf (e.AllowedEffect And DragDropEffects.Move) = DragDropEffects.Move Then
                e.Effect = DragDropEffects.Move
            Else
                e.Effect = DragDropEffects.None
            End If

        End Sub

        ''' <summary>
        ''' The target comes from the node selected during drag-over, not from the drop point.
        ''' </summary>
        Private Sub Tree_BeforeDragDrop(ByRef cancel As Boolean, e As DragEventArgs)

            Dim targetfolder As Foldernode = Nothing

            cancel = True

            If Not _owner.tryGetTargetFolderNode(_owner.Tree.SelectedNode, targetfolder) Then Exit Sub

            If e.Data.GetDataPresent(GetType(FileNode)) Then

                ' Effect value 1 is Copy and 2 is Move. An effect must also be in AllowedEffect to
                ' count. A Link effect matches neither branch, so nothing happens.
                If (e.Effect And 1 And e.AllowedEffect) = 1 Then
                    dragDropFileToFolder(targetfolder, CType(e.Data.GetData(GetType(FileNode)), FileNode))
                ElseIf (e.Effect And 2 And e.AllowedEffect) = 2 Then
                    cutFileToFolder(targetfolder, CType(e.Data.GetData(GetType(FileNode)), FileNode))
                End If

            ElseIf e.Data.GetDataPresent(GetType(Foldernode)) Then

                If (e.Effect And 1 And e.AllowedEffect) = 1 Then
                    MsgBox(StringProvider.Strings.Files.Messages.CopyingFoldersIsNotSupported)
                ElseIf (e.Effect And 2 And e.AllowedEffect) = 2 Then
                    cutFolderToFolder(targetfolder, CType(e.Data.GetData(GetType(Foldernode)), Foldernode))
                End If


            End If

        End Sub

        ''' <summary>
        ''' Moves the file on disk first and updates the tree only after the move has succeeded. Any
        ''' exception returns False with the tree unchanged.
        ''' </summary>
        Private Function cutFileToFolder(ByVal tfolder As Foldernode, ByVal sFile As FileNode) As Boolean

            If tfolder Is Nothing Then Throw New ArgumentNullException("tfolder")
            If sFile Is Nothing Then Throw New ArgumentNullException("sFile")

            Dim tpath As String = tfolder.FileSystemPath
            Dim nfn As FileNode
            Dim spath As String = sFile.FileSystemPath

            If Not tfolder.IsFileSystemSynchronisationValid() Then Return False
            If Not sFile.IsFileSystemSynchronisationValid() Then Return False

            ' The target keeps the source file name. For example, folder "C:\P\src" and source
            ' "C:\P\lib\a.vb" give "C:\P\src\a.vb".
            tpath = System.IO.Path.Combine(tpath, System.IO.Path.GetFileName(spath))
            ' A case-insensitive match means the file is already in this folder. That counts as
            ' success without touching the disk.
            If String.Compare(tpath, spath, True) = 0 Then Return True
            If Not tfolder.IsFilePathValidForInsert(tpath) Then Return False

            Try

                File.Move(spath, tpath)

            Catch ex As NotSupportedException

                Return False

            Catch ex2 As DirectoryNotFoundException
                MsgBox(StringProvider.Strings.Files.Messages.InternalIOExceptionOccured & vbCrLf & ex2.ToString(), vbCritical, My.Application.Info.ProductName)
                Return False

            Catch ex2 As PathTooLongException
                MsgBox(StringProvider.Strings.Files.Messages.PathIsTooLongException, vbCritical, My.Application.Info.ProductName)
                Return False

            Catch ex As FileNotFoundException

                Return False

            Catch ex As UnauthorizedAccessException
                MsgBox("Keine Rechte zum kopieren der Datei")
                Return False

            Catch ex As ArgumentNullException

                Return False

            Catch ex As ArgumentException
                MsgBox(StringProvider.Strings.Files.Messages.InvalidFilenamePleaseCorrectAndRetry, vbCritical, My.Application.Info.ProductName)
                Return False

            Catch ex As IOException
                MsgBox(StringProvider.Strings.Files.Messages.InternalIOExceptionOccured & vbCrLf & ex.ToString(), vbCritical, My.Application.Info.ProductName)
                Return False

            Catch ex As Exception

                Return False

            End Try

            ' The new node is added before the old one is removed. OnFileMoved receives the old
            ' path string together with the new node.
            nfn = tfolder.AddFileNode(tpath, _owner.GetImageIndex(tpath))

            If Not sFile.Parent Is Nothing Then
                sFile.Parent.Nodes.Remove(sFile)
            End If
            nfn.EnsureVisible()
            _owner.Tree.SelectedNode = nfn


            _owner.OnFileMoved(New FileMoveEventArgs(spath, nfn))

            Return True

        End Function

        ''' <summary>
        ''' Copies the file on disk and adds a node for the copy. The source node stays where it is,
        ''' and no move event is raised.
        ''' </summary>
        Private Function dragDropFileToFolder(ByVal tfolder As Foldernode, ByVal sFile As FileNode) As Boolean


            If tfolder Is Nothing Then Throw New ArgumentNullException("tfolder")
            If sFile Is Nothing Then Throw New ArgumentNullException("sFile")

            Dim tpath As String = tfolder.FileSystemPath
            Dim nfn As FileNode
            Dim spath As String = sFile.FileSystemPath

            If Not tfolder.IsFileSystemSynchronisationValid() Then Return False
            If Not sFile.IsFileSystemSynchronisationValid() Then Return False

            tpath = System.IO.Path.Combine(tpath, System.IO.Path.GetFileName(spath))
            If String.Compare(tpath, spath, True) = 0 Then Return True
            If Not tfolder.IsFilePathValidForInsert(tpath) Then Return False

            Try
                ' This overload does not overwrite an existing target and throws IOException
                ' instead.
                File.Copy(spath, tpath)
            Catch ex As NotSupportedException

                Return False
            Catch ex2 As DirectoryNotFoundException
                MsgBox(StringProvider.Strings.Files.Messages.InternalIOExceptionOccured & vbCrLf & ex2.ToString(), vbCritical, My.Application.Info.ProductName)
                Return False

            Catch ex2 As PathTooLongException
                MsgBox(StringProvider.Strings.Files.Messages.PathIsTooLongException, vbCritical, My.Application.Info.ProductName)
                Return False

            Catch ex As FileNotFoundException

                Return False

            Catch ex As UnauthorizedAccessException
                MsgBox("Keine Rechte zum kopieren der Datei")
                Return False

            Catch ex As ArgumentNullException

                Return False

            Catch ex As ArgumentException
                MsgBox(StringProvider.Strings.Files.Messages.InvalidFilenamePleaseCorrectAndRetry, vbCritical, My.Application.Info.ProductName)
                Return False

            Catch ex As IOException
                MsgBox(StringProvider.Strings.Files.Messages.InternalIOExceptionOccured & vbCrLf & ex.ToString(), vbCritical, My.Application.Info.ProductName)
                Return False

            Catch ex As Exception

                Return False

            End Try

            nfn = tfolder.AddFileNode(tpath, _owner.GetImageIndex(tpath))
            nfn.EnsureVisible()
            _owner.Tree.SelectedNode = nfn

            Return True

        End Function

        ''' <summary>
        ''' Creates the target directory and node, then copies subfolders recursively before files.
        ''' Each child's result is not checked, so one failing child does not stop the rest.
        ''' </summary>
        Private Function copyFolderToFolder(ByVal tfolder As Foldernode, ByVal sfolder As Foldernode) As Object

            Dim tpath As String = tfolder.FileSystemPath
            Dim files As FileNode()
            Dim nfolder As Foldernode
            Dim spath As String = sfolder.FileSystemPath

            If Not tfolder.IsFileSystemSynchronisationValid() Then Return False
            If Not sfolder.IsFileSystemSynchronisationValid() Then Return False

            ' The new folder name is taken from the node's Text, not from the source path on disk.
            tpath = System.IO.Path.Combine(tpath, sfolder.Text)
            If String.Compare(tpath, spath, True) = 0 Then Return True
            If Not tfolder.IsFolderPathValidForInsert(tpath) Then Return False

            System.IO.Directory.CreateDirectory(tpath)
            nfolder = tfolder.AddFolderNode(tpath)

            Dim subfolders As Foldernode() = sfolder.GetSubfolders()
            For Each childFolder As Foldernode In subfolders
                copyFolderToFolder(nfolder, childFolder)
            Next

            files = sfolder.GetFiles()
            For Each childFile As FileNode In files
                dragDropFileToFolder(nfolder, childFile)
            Next

            Return True

        End Function

        Private Function cutFolderToFolder(ByVal tfolder As Foldernode, ByVal sfolder As Foldernode)

            Dim tpath As String = tfolder.FileSystemPath
            Dim spath As String = sfolder.FileSystemPath

            If Not tfolder.IsFileSystemSynchronisationValid() Then Return False
            If Not sfolder.IsFileSystemSynchronisationValid() Then Return False

            tpath = System.IO.Path.Combine(tpath, sfolder.Text)
            If String.Compare(tpath, spath, True) = 0 Then Return True
            If Not tfolder.IsFolderPathValidForInsert(tpath) Then Return False


            Try

                System.IO.Directory.Move(spath, tpath)

            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.Critical, StringProvider.Strings.Files.Messages.InternalIOExceptionOccured)
                Return False
            End Try

            ' Directory.Move returned normally, but the source still exists. The user is warned,
            ' yet the tree is still updated below.
            If System.IO.Directory.Exists(spath) Then
                MsgBox("Das kopieren führte zu keinem Ergebnis, es wurde nicht in den Explorer geschaut, ist dort das Problem nicht lösbar?", MsgBoxStyle.Critical)
            End If

            ' The same node object is moved in the tree, so its children move with it. Its
            ' FileSystemPath is then pointed at the new location.
            Dim ofolder = sfolder.ParentFolderNode
            ofolder.Nodes.Remove(sfolder)
            tfolder.Nodes.Add(sfolder)

            sfolder.FileSystemPath = tpath

            ' The project is saved so the new folder location is persisted.
            sfolder.GetProjectmanager.SaveProject()

            Return True

        End Function

    End Class

End Namespace
