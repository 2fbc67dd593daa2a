Option Explicit On
Imports System.Windows.Forms

Imports Bridalio.Compiler
Imports System.IO
Imports TD.SandDock
Namespace Bridalio.Progstudio
Public Class BuildFileCommand
    Inherits BxAbstractProgStudioCommand

    ''' <summary>
    ''' Holds the system node of the selected file. Its Config supplies the warning and preprocessor
    ''' options.
    ''' </summary>
    Private FileNode As Systemnode

    Public Sub New(ByVal owner As BxProgStudio)
        MyBase.New(owner)

    End Sub

    ''' <summary>
    ''' Shows at most 101 entries. Hidden warnings do not count toward that limit.
    ''' </summary>
    Private Sub ShowCompilerErrors(ByVal errList As BxCompilerErrorList)
        ProgStudio.WindowErrors.List.Beginupdate()
        ProgStudio.WindowErrors.List.ClearAllEntrys()
        Dim cnt As Integer = 0
        For Each cErr As BxCompilerErrorItem In errList
            'Do not show Warnings, if option was set
            If Not Me.FileNode.Config.DoNotShowWarnings OrElse (cErr.ErrorType <> BxErrorType.Warning) Then
                cnt += 1
                ProgStudio.WindowErrors.List.AddItem(cErr, Me.FileNode.Name)
                If cnt > 100 Then
                    Exit For
                End If
            End If
        Next
        ProgStudio.WindowErrors.List.EndUpdate()
    End Sub
    ''' <summary>
    ''' Compiles one file only when its path ends with the C source extension, compared
    ''' case-insensitively. Other files are ignored without a message.
    ''' </summary>
    Private Sub BuildCFile(ByVal aNode As FileNode)
        Dim Compiler As Bridalio.Compiler.BxCompiler = Bridalio.Compiler.BxCompiler.Singleton

        If aNode.FileSystemPath.EndsWith(My.Resources.SourceFileExtC, StringComparison.InvariantCultureIgnoreCase) Then
            If Not System.IO.File.Exists(aNode.FileSystemPath) Then
                Throw New FileNotFoundException(My.Resources.FileNotFound, aNode.FileSystemPath)
            End If
            Dim fi As New FileInfo(aNode.FileSystemPath)
            Dim strObjFile As String = IO.Path.ChangeExtension(aNode.FileSystemPath, My.Resources.ObjectFileExt)
            ProgStudio.OutputList.AddLine(My.Resources.CompileFile & aNode.FileSystemPath)
            ' Lets the output line repaint before the compiler blocks the UI thread.
            System.Windows.Forms.Application.DoEvents()
            Compiler.Run(aNode.FileSystemPath)
            strObjFile = Compiler.ObjectFilePath
            If Me.FileNode.Config.CreatePreprozessorOutput Then
                Dim fileout As String = IO.Path.ChangeExtension(aNode.FileSystemPath, My.Resources.PreprozessorExt)
                Dim name As String = Path.GetFileName(fileout)
                ' Removes existing nodes with the same name first, so re-adding the file does not
                ' create duplicates.
                If aNode.ParentFolderNode IsNot Nothing Then
                    Dim availFiles As FileNode() = aNode.ParentFolderNode.GetFiles(name)
                    For Each f In availFiles
                        aNode.ParentFolderNode.Nodes.Remove(f)
                    Next
                End If
                If IO.File.Exists(fileout) Then
                    IO.File.Delete(fileout)
                End If
                IO.File.WriteAllText(fileout, Compiler.Preprocessor.LastTextOutput)
                If Not aNode.ParentFolderNode Is Nothing Then ProgStudio.Projectmanager1.AddExistingFile(aNode.ParentFolderNode, fileout)
                ' An editor already showing the preprocessor output is reloaded with the new text.
                Dim PSD As BxPsEditorContainer = ProgStudio.GetTabbedDocumentByPath(fileout)
                If PSD Is Nothing = False Then
                    PSD.Reload()
                End If
            End If

            ProgStudio.OutputList.AddLine(String.Format(My.Resources.CompileCompletedInMs, _
                                                         Compiler.LastPreprocessorTime.TotalMilliseconds, _
                                                         Compiler.LastParseTime.TotalMilliseconds, _
                                                         Compiler.LastAstCreationTime.TotalMilliseconds, _
                                                         Compiler.LastOutputTime.TotalMilliseconds))
            System.Windows.Forms.Application.DoEvents()
            If Compiler.ErrorList.Count > 0 Then
                ShowCompilerErrors(Compiler.ErrorList)
            Else
                ProgStudio.WindowErrors.List.ClearAllEntrys()
            End If
        End If

    End Sub


    Public Overrides Sub Execute()
        If ProgStudio.Projectmanager1.SelectedFile Is Nothing Then
            Exit Sub
        End If

        Dim fNode As FileNode = ProgStudio.Projectmanager1.SelectedFile
        Dim sn As Systemnode = fNode.GetSystemNode
        If sn Is Nothing Then
            Exit Sub
        End If
        ' Must be set before BuildCFile, which reads its Config.
        FileNode = sn

        BuildCFile(fNode)
        If Bridalio.Software.Settings.ProgStudio.Assembler.OpenOutputWindow Then
            ProgStudio.WindowOutput.Open(WindowOpenMethod.Activate)
        End If
    End Sub


End Class
End Namespace
