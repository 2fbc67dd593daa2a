Imports System.IO
Imports Bridalio.Localizer
Imports TD.SandDock

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Brings the project tree in line with the disk (toolbar button of the project manager).
    ''' </summary>
    Public Class RefreshProjectManagerCommand
        Inherits BxAbstractProgStudioCommand

        Private Shared ReadOnly _instances As New Dictionary(Of BxProgStudio, RefreshProjectManagerCommand)

        Public Shared Function GetCommand(ByVal ide As BxProgStudio) As RefreshProjectManagerCommand
            Dim command As RefreshProjectManagerCommand = Nothing
            If Not _instances.TryGetValue(ide, command) Then
                command = New RefreshProjectManagerCommand(ide)
                _instances.Add(ide, command)
            End If
            Return command
        End Function

        Private Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.BtnRefresh.Activate, AddressOf OnExecute
        End Sub

        Public Overrides Sub Execute()
            ProgStudio.Projectmanager1.RefreshProject()
        End Sub

    End Class

    ''' <summary>
    ''' Shows or hides the files on disk that are not part of the project.
    ''' </summary>
    Public Class ToggleShowAllFilesCommand
        Inherits BxAbstractProgStudioCommand

        Private Shared ReadOnly _instances As New Dictionary(Of BxProgStudio, ToggleShowAllFilesCommand)

        Public Shared Function GetCommand(ByVal ide As BxProgStudio) As ToggleShowAllFilesCommand
            Dim command As ToggleShowAllFilesCommand = Nothing
            If Not _instances.TryGetValue(ide, command) Then
                command = New ToggleShowAllFilesCommand(ide)
                _instances.Add(ide, command)
            End If
            Return command
        End Function

        Private Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.ShowAllProjectFiles.Activate, AddressOf OnExecute
        End Sub

        Public Overrides Sub Execute()
            Dim manager As BxProjectmanager = ProgStudio.Projectmanager1
            manager.ShowAllFiles = Not manager.ShowAllFiles
            ProgStudio.ShowAllProjectFiles.Checked = manager.ShowAllFiles
        End Sub

    End Class

    ''' <summary>
    ''' Makes the system of the selected node the active one.
    ''' </summary>
    Public Class ActivateSystemCommand
        Inherits BxAbstractProgStudioCommand

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.BtnSetActive.Activate, AddressOf OnExecute
        End Sub

        Public Overrides Sub Execute()
            Dim manager As BxProjectmanager = ProgStudio.Projectmanager1
            Dim system As Systemnode = manager.SelectedSystem
            If system Is Nothing Then Return
            manager.ActivateSystem(system)
            manager.SaveProject()
        End Sub

    End Class

    ''' <summary>
    ''' Asks for files and adds them to the selected folder (copying them there).
    ''' </summary>
    Public Class AddExistingFileCommand
        Inherits BxAbstractProgStudioCommand

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.BtnAddExistingFile.Activate, AddressOf OnExecute
        End Sub

        Public Overrides Sub Execute()
            Dim manager As BxProjectmanager = ProgStudio.Projectmanager1
            Dim folder As Foldernode = manager.GetTargetFolder()
            If folder Is Nothing Then Return
            Using dialog As New OpenFileDialog()
                dialog.Multiselect = True
                dialog.Filter = StringProvider.Strings.Files.Filter.AllFilesFilter
                If dialog.ShowDialog(ProgStudio) = DialogResult.OK Then
                    For Each file As String In dialog.FileNames
                        manager.AddExistingFile(folder, file)
                    Next
                    manager.SaveProject()
                End If
            End Using
        End Sub

    End Class

    ''' <summary>
    ''' Asks for a system file and adds its system to the project.
    ''' </summary>
    Public Class AddExistingSystemCommand
        Inherits BxAbstractProgStudioCommand

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.MenuBtnAddExistigSystem.Activate, AddressOf OnExecute
        End Sub

        Public Overrides Sub Execute()
            Dim manager As BxProjectmanager = ProgStudio.Projectmanager1
            If manager.Project Is Nothing Then Return
            Using dialog As New OpenFileDialog()
                dialog.Filter = "Systems (*.bsf)|*.bsf|All files (*.*)|*.*"
                If dialog.ShowDialog(ProgStudio) = DialogResult.OK Then
                    manager.AddExistingSystem(dialog.FileName)
                End If
            End Using
        End Sub

    End Class

    ''' <summary>
    ''' Creates a folder in the selected folder and starts editing its name.
    ''' </summary>
    Public Class NewFolderCommand
        Inherits BxAbstractProgStudioCommand

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.BtnNewFolder.Activate, AddressOf OnExecute
        End Sub

        Public Overrides Sub Execute()
            Dim manager As BxProjectmanager = ProgStudio.Projectmanager1
            Dim folder As Foldernode = manager.GetTargetFolder()
            If folder Is Nothing Then Return
            manager.CreateNewFolder(folder, "New Folder")
            manager.SaveProject()
            manager.Rename()
        End Sub

    End Class

    ''' <summary>
    ''' Creates a file in the selected folder: a source file for the system's language, a
    ''' document or a binary file, after the menu entry used.
    ''' </summary>
    Public Class AddFileCommand
        Inherits BxAbstractProgStudioCommand

        Private _baseName As String = "main.asm"

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.BtnNewSourceFile.Activate, AddressOf OnNewSourceFile
            AddHandler ide.BtnNewDocFile.Activate, AddressOf OnNewDocFile
            AddHandler ide.BtnNewBinaryFile.Activate, AddressOf OnNewBinaryFile
        End Sub

        Private Sub OnNewSourceFile(ByVal sender As Object, ByVal e As EventArgs)
            Dim system As Systemnode = ProgStudio.Projectmanager1.SelectedSystem
            If system Is Nothing Then system = ProgStudio.Projectmanager1.ActiveSystem
            If system IsNot Nothing AndAlso system.IsCSystem Then
                _baseName = "source.c"
            Else
                _baseName = "source.asm"
            End If
            Execute()
        End Sub

        Private Sub OnNewDocFile(ByVal sender As Object, ByVal e As EventArgs)
            _baseName = "document.rtf"
            Execute()
        End Sub

        Private Sub OnNewBinaryFile(ByVal sender As Object, ByVal e As EventArgs)
            _baseName = "binary.bin"
            Execute()
        End Sub

        ''' <summary>The name (with extension) the next new file is made from.</summary>
        Public Property BaseName As String
            Get
                Return _baseName
            End Get
            Set(ByVal value As String)
                _baseName = value
            End Set
        End Property

        Public Overrides Sub Execute()
            Dim manager As BxProjectmanager = ProgStudio.Projectmanager1
            Dim folder As Foldernode = manager.GetTargetFolder()
            If folder Is Nothing Then Return
            Dim node As FileNode = manager.CreateNewFile(folder, _baseName)
            If node Is Nothing Then Return
            manager.SaveProject()
            manager.Rename()
        End Sub

    End Class

    ''' <summary>
    ''' Adds a system to the project through the project dialog in its add-system mode.
    ''' </summary>
    Public Class NewSystemCommand
        Inherits BxAbstractProgStudioCommand

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.BtnNewSystem.Activate, AddressOf OnExecute
        End Sub

        Public Overrides Sub Execute()
            ProgStudio.Projectmanager1.ShowNewSystemDialog()
        End Sub

    End Class

    ''' <summary>
    ''' Opens the selected file in a document tab.
    ''' </summary>
    Public Class OpenSelectedFileCommand
        Inherits BxAbstractProgStudioCommand

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.Projectmanager1.BtnOpenFile.Activate, AddressOf OnExecute
        End Sub

        Public Overrides Sub Execute()
            Dim file As FileNode = ProgStudio.Projectmanager1.SelectedFile
            If file IsNot Nothing Then ProgStudio.Projectmanager1.OpenFile(file.FileSystemPath, WindowOpenMethod.OnScreenActivate)
        End Sub

    End Class

    ''' <summary>
    ''' Shows the folder of the selected node (or of the project) in the desktop's file manager.
    ''' </summary>
    Public Class OpenProjectFolderInExplorerCommand
        Inherits BxAbstractProgStudioCommand

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.Projectmanager1.BtnOpenFolder.Activate, AddressOf OnExecute
        End Sub

        ''' <summary>The folder Execute shows, or Nothing without a project.</summary>
        Public Function GetFolder() As String
            Dim manager As BxProjectmanager = ProgStudio.Projectmanager1
            Dim node As BaseFileSystemNode = TryCast(manager.Tree.SelectedNode, BaseFileSystemNode)
            If node IsNot Nothing Then
                If TypeOf node Is Foldernode Then Return node.FileSystemPath
                If TypeOf node Is Systemnode Then Return DirectCast(node, Systemnode).Directory
                If Not String.IsNullOrEmpty(node.FileSystemPath) Then Return Path.GetDirectoryName(node.FileSystemPath)
            End If
            If manager.Project Is Nothing Then Return Nothing
            Return manager.Project.ProjectFolderPath
        End Function

        Public Overrides Sub Execute()
            Dim folder As String = GetFolder()
            If String.IsNullOrEmpty(folder) OrElse Not Directory.Exists(folder) Then Return
            ' With the shell, a folder opens in the desktop's file manager (Explorer, or xdg-open).
            Process.Start(New ProcessStartInfo(folder) With {.UseShellExecute = True})
        End Sub

    End Class

End Namespace
