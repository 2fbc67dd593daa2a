Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Windows.Forms

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Tree node for one file on disk. Renaming the node renames or moves the file.
    ''' </summary>
    Public Class FileNode : Inherits BaseFileSystemNode

        Public Sub New(ByVal rootedPath As String)
            Me.New(rootedPath, 0)
        End Sub

        Public Sub New(ByVal rootedPath As String, ByVal imageIndex As Integer)
            MyBase.New()

            ' Relative paths are rejected, so FileSystemPath is always rooted once the node is
            ' built.
            If Not System.IO.Path.IsPathRooted(rootedPath) Then
                Throw New IO.IOException("The path must be rooted.")
            End If

            Me.FileSystemPath = rootedPath
            Me.ImageIndex = imageIndex
            Me.SelectedImageIndex = imageIndex
        End Sub

        Public Sub UpdateToolTipInfo()
            Me.ToolTipText = Localizer.StringProvider.Strings.Files.Path & ": " & Me.FileSystemPath
            Dim fi As New System.IO.FileInfo(Me.FileSystemPath)

            If fi.Exists Then
                ' N0 uses the current culture, e.g. 12345 shows as "12,345" in en-US.
                Me.ToolTipText &= vbNewLine & Localizer.StringProvider.Strings.Files.FileSize & ": " & fi.Length.ToString("N0") & " " & Localizer.StringProvider.Strings.Common.Bytes
                Me.ToolTipText &= vbNewLine & Localizer.StringProvider.Strings.Files.DateModified & ": " & fi.LastWriteTime.ToString
            End If
        End Sub

        Public ReadOnly Property Extention() As String
            Get
                Return IO.Path.GetExtension(Me.FileSystemPath)
            End Get
        End Property

        Public ReadOnly Property FileNameWithoutExtention As String
            Get
                Return IO.Path.GetFileNameWithoutExtension(Me.FileSystemPath)
            End Get
        End Property

        Public ReadOnly Property FileName() As String
            Get
                Return IO.Path.GetFileName(Me.FileSystemPath)
            End Get
        End Property

        Public Overrides Property FileSystemPath As String
            Get
                Return MyBase.FileSystemPath
            End Get
            Set(ByVal value As String)
                ' Logging, the label and the tooltip update only when the path really changes.
                If Me.FileSystemPath <> value Then
                    BxPsLog.TryWriteDebugLine("ChangeFilePath: {0} --> {1}", Me.FileSystemPath, value)
                    Dim mgr = Me.GetProjectmanager()

                    If mgr IsNot Nothing Then
                        Dim ps = mgr.ProgStudio
                    End If

                    MyBase.FileSystemPath() = value
                    ' The label is the bare file name, e.g. "C:\p\main.c" gives "main.c".
                    Me.Text = System.IO.Path.GetFileName(value)

                    If String.Compare(Me.Text, "CMakeLists.Txt", False) = 0 Then

                    End If

                    Me.UpdateToolTipInfo()
                End If
            End Set
        End Property

        Public ReadOnly Property NextFile() As FileNode
            Get
                Return TryCast(Me.NextNode, FileNode)
            End Get
        End Property

        ''' <summary>
        ''' Handles a label edit. It checks the name, then that the old file exists, then builds the
        ''' full target path. It returns True only after a move, or when there is no parent folder.
        ''' </summary>
        Public Overrides Function TryPostParseText(ByVal text As String) As Boolean
            BxPsLog.TryWriteDebugLine("NODE::TryPostParseText")

            If Not Bridalio.Shared.CALTAVEX.BxPathUtility.IsValidFilename(text) Then
                BxMsgBox.ShowErrorDialog(Me.GetProjectmanager().ProgStudio, Localizer.StringProvider.Strings.Files.Messages.InvalidFilename, text)
                Return False
            End If


            If Not IO.File.Exists(Me.FileSystemPath) Then
                MsgBox(String.Format("{0} {1}", Localizer.StringProvider.Strings.Files.Messages.CantFindFile, Me.FileSystemPath), MsgBoxStyle.Critical, My.Application.Info.ProductName)
            Else
                Dim newFileSystemPath As String = text

                ' Without a parent folder no full path can be built. True is returned, and nothing
                ' on disk changes.
                If Me.ParentFolderNode Is Nothing Then
                    Return True
                End If

                ' The parent folder was checked above, so False here comes only from the exception
                ' path in AddParentPathToNewName.
                If Not Me.AddParentPathToNewName(newFileSystemPath) Then Throw New NotSupportedException

                If Me.TryResolveExtentionChangeConflict(newFileSystemPath) Then
                    ' The comparison ignores case, so a case-only rename such as "main.c" to
                    ' "Main.c" does not offer to delete the file itself.
                    If IO.File.Exists(newFileSystemPath) AndAlso String.Compare(newFileSystemPath, Me.FileSystemPath, True) <> 0 Then
                        If MsgBox(String.Format(Localizer.StringProvider.Strings.Files.Messages.FileXAlreadyExistsDelete, newFileSystemPath), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, My.Application.Info.ProductName) = MsgBoxResult.Yes Then
                            IO.File.Delete(newFileSystemPath)
                        Else
                            ' If the user answers No, the target file remains and the rename is
                            ' cancelled.
                            Return False
                        End If
                    End If

                    BxPsLog.TryWriteDebugLine("NODE::TryPostParseText(2)")

                    If BxPathUtility.IsValidFilePath(newFileSystemPath) Then
                        BxPsLog.TryWriteDebugLine("NODE::TryPostParseText(3)")
                        Return Me.TryMoveFileNode(newFileSystemPath)
                    End If
                Else
                    BxPsLog.TryWriteDebugLine("NODE::TryPostParseText(!3)")
                End If
            End If
            ' This is reached when the old file is missing, the extension change is declined, or
            ' the target path is not valid.
            Return False
        End Function

        ''' <summary>
        ''' May change newFileSystemPath. A missing extension takes the old one: "main" after
        ''' "main.c" becomes "main.c" with no prompt. A different extension, such as ".asm" after
        ''' ".c", asks first. Extensions compare without case.
        ''' </summary>
        Private Function TryResolveExtentionChangeConflict(ByRef newFileSystemPath As String) As Boolean
            Dim result As Boolean = True

            'check file extention
            Dim oldExt As String = System.IO.Path.GetExtension(Me.FileSystemPath)
            Dim newExt As String = System.IO.Path.GetExtension(newFileSystemPath)

            If String.IsNullOrEmpty(newExt) AndAlso Not String.IsNullOrEmpty(oldExt) Then
                newExt = oldExt
                newFileSystemPath = System.IO.Path.ChangeExtension(newFileSystemPath, newExt)
            ElseIf newExt Is Nothing Then
                newExt = String.Empty
            End If

            If oldExt Is Nothing Then
                oldExt = String.Empty
            End If

            If String.Compare(oldExt, newExt, True) <> 0 Then
                If MsgBox(Localizer.StringProvider.Strings.Files.Messages.FileExtentionChangedContinueOrNot, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, My.Application.Info.ProductName) = MsgBoxResult.No Then
                    result = False
                End If
            End If

            Return result
        End Function

        ''' <summary>
        ''' Path.Combine returns the second part unchanged when it is rooted. In .NET Framework 4.5
        ''' it throws ArgumentException on invalid path characters, which ends in False here.
        ''' </summary>
        Private Function AddParentPathToNewName(ByRef newFileSystemPath As String) As Boolean
            Try
                If Me.ParentFolderNode IsNot Nothing Then
                    newFileSystemPath = System.IO.Path.Combine(Me.ParentFolderNode.FileSystemPath, newFileSystemPath)
                    Return True
                End If
            Catch ex As Exception
                BxPsLog.TryWriteLine("Can't create filepath from parentdir and new textstring.")
                Return False
            End Try
        End Function

        Private Sub RemoveDuplicatedOnTheSameBranch()
            If Me.Parent IsNot Nothing Then
                ' The loop runs backwards so that RemoveAt does not shift indices not yet visited.
                For i As Integer = Me.Parent.Nodes.Count - 1 To 0 Step -1
                    If Me.Parent.Nodes(i) IsNot Me Then
                        Dim node As BaseFileSystemNode = TryCast(Me.Parent.Nodes(i), BaseFileSystemNode)
                        If node IsNot Nothing AndAlso String.Compare(node.Text, Me.Text, True) = 0 Then
                            Me.Parent.Nodes.RemoveAt(i)
                        End If
                    End If

                Next
            End If
        End Sub

        ''' <summary>
        ''' Returns False only when no project manager is found. Equal paths count as success
        ''' without touching the disk.
        ''' </summary>
        Private Function TryMoveFileNode(ByVal newFilePath As String) As Boolean
            BxPsLog.TryWriteDebugLine("TryMoveFile ")
            Dim success As Boolean
            Dim w As New Bridalio.Shared.BxStopWatch
            w.Start()

            Dim mgr As BxProjectmanager = Me.GetProjectmanager()

            If mgr IsNot Nothing Then


                ' The full path normalizes the old path before the case-sensitive comparison
                ' with the combined new path.
                Dim oldPath As String = IO.Path.GetFullPath(MyBase.FileSystemPath)
                BxPsLog.TryWriteDebugLine("TryMoveFile {0} --> {1}", oldPath, newFilePath)

                If String.Compare(newFilePath, oldPath, False) <> 0 Then


                    ' Listeners get the old path before the file moves. If File.Move throws,
                    ' OnFileMoved is never raised and the node keeps its old path.
                    mgr.OnBeforeFileMoved(New FileMoveEventArgs(oldPath, Me))

                    BxPsLog.TryWriteDebugLine("TryMoveFileIO")
                    IO.File.Move(Me.FileSystemPath, newFilePath)
                    BxPsLog.TryWriteDebugLine("TryMoveFileIO(2)")


                    Me.FileSystemPath = newFilePath
                    Me.Text = System.IO.Path.GetFileName(newFilePath)
                    Me.RemoveDuplicatedOnTheSameBranch()
                    Me.ImageIndex = mgr.GetImageIndex(newFilePath)
                    Me.SelectedImageIndex = Me.ImageIndex


                    mgr.OnFileMoved(New FileMoveEventArgs(oldPath, Me))

                    BxPsLog.TryWriteDebugLine("TryMoveFile(3)")
                    Dim newFileNode As FileNode = Nothing
                    Dim parentFolderNode = Me.ParentFolderNode
                    If parentFolderNode IsNot Nothing Then
                        ' The node is replaced by one that AddFileNode creates. Callers holding
                        ' this instance then have a detached node.
                        parentFolderNode.Nodes.Remove(Me)
                        newFileNode = parentFolderNode.AddFileNode(Me.FileSystemPath, Me.ImageIndex)
                    End If

                    ' Without a parent folder newFileNode is Nothing, and the selection is
                    ' cleared.
                    mgr.Tree.SelectedNode = newFileNode
                End If
                success = True
            End If

            w.Stop()
            BxPsLog.TryWriteDebugLine(w.ElapsedTime, "TryMoveFile finished: {0}", success.ToString)

            Return success
        End Function

        Public Overrides Function IsFileSystemSynchronisationValid() As Boolean
            Dim result As Boolean = True

            If Not System.IO.File.Exists(Me.FileSystemPath) Then
                MsgBox(String.Format(Localizer.StringProvider.Strings.Files.Messages.IOErrorCantFindFileX, Me.FileSystemPath), MsgBoxStyle.Critical, My.Application.Info.ProductName)
                result = False
            End If

            Return result
        End Function

        Protected Overrides Sub OnIsNonProjectItemChanged(ByVal e As System.EventArgs)
            ' Non-project files always use image 0. Otherwise the manager picks the icon by path,
            ' and without a manager the icon stays as it is.
            If Me.IsNonProjectFile Then
                Me.ImageIndex = NodeImageIndex.Unknown
                Me.SelectedImageIndex = NodeImageIndex.Unknown
            Else
                Dim _projmgr As BxProjectmanager = Me.GetProjectmanager()
                If _projmgr IsNot Nothing Then
                    Me.ImageIndex = _projmgr.GetImageIndex(Me.FileSystemPath)
                    Me.SelectedImageIndex = Me.ImageIndex
                End If
            End If
        End Sub

    End Class

End Namespace
