Option Strict On
Imports System.IO
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Software.Settings


Namespace Bridalio.Progstudio
''' <summary>
''' Verwaltung der Liste mit den zuletzt geöffneten Projektdateien.
''' </summary>
Public Class RecentFiles


    ''' <summary>
    ''' The full path of each entry is kept in the item's Tag, not in these menus, so the titles can
    ''' be shortened freely.
    ''' </summary>
    Private projectFilesMenu As TD.SandBar.MenuButtonItem
    Private projectsMenu As TD.SandBar.MenuButtonItem
    Private projectsListview As ListView
    Private projectmanager As BxProjectmanager

    ''' <summary>
    ''' Erzeugen einer neuen Behandlungsroutine für die zuletzt geöffneten Projektdateien.
    ''' </summary>
    ''' <param name="filesMenu">Menü mit den zuletzt geöffneten Dateien</param>
    ''' <param name="projectmenu">Menu mit den zuletzt geöffneten Projekten</param>
    ''' <param name="manager">Projektverwaltung</param>
    ''' <param name="startpageListview">Liste auf der Startseite mit den zuletzt geöffneten Projektdateien.</param>
    Public Sub New(ByVal filesMenu As TD.SandBar.MenuButtonItem, ByVal projectmenu As TD.SandBar.MenuButtonItem, ByVal manager As BxProjectmanager, ByVal startpageListview As ListView)
        If filesMenu Is Nothing Then Throw New ArgumentNullException("filesMenu")
        If projectmenu Is Nothing Then Throw New ArgumentNullException("projectmenu")
        If manager Is Nothing Then Throw New ArgumentNullException("manager")
        If startpageListview Is Nothing Then Throw New ArgumentNullException("startpageListview")


        Me.projectFilesMenu = filesMenu
        Me.projectsMenu = projectmenu
        projectmanager = manager
        projectsListview = startpageListview

        ' These handlers are never removed, so the manager keeps this object alive and refreshes
        ' it for as long as the manager raises these events.
        AddHandler projectmanager.ProjectOpened, AddressOf eventOnlyProjectOpened
        AddHandler projectmanager.FileOpened, AddressOf eventOnlyFileOpened
        AddHandler projectmanager.ProjectRenamed, AddressOf eventOnlyProjectRenamed
    End Sub

    ''' <summary>
    ''' Ermittelt die zuletzt geöffneten Projekte und legt sie in der Liste ab.
    ''' </summary>
    Public Sub UpdateRecentProjects()
        ' Menu leeren
        projectsMenu.Items.Clear()

        ' Start page listview leeren
        projectsListview.BeginUpdate()
        projectsListview.Items.Clear()

        ' Copied into a new list, so the loop works on a snapshot of the setting.
        Dim projects As New List(Of String)(Bridalio.Software.Settings.ProgStudio.Surface.RecentProjects)
        Dim menutitle As String = ""

        If projects IsNot Nothing AndAlso projects.Count > 0 Then
            Dim entryCount As Integer

            ' Limited by both the configured count and the list length. For example, with a count
            ' of 5 and 8 stored paths, only the first 5 are checked. Missing files still use up a
            ' slot, so fewer than 5 may appear.
            While entryCount < Bridalio.Software.Settings.ProgStudio.Surface.RecentFileCount AndAlso entryCount < projects.Count
                Dim filePath As String = projects(entryCount)
                If Not String.IsNullOrEmpty(filePath) = True AndAlso File.Exists(filePath) = True Then
                    ' The number is the position in the stored list, so skipped entries leave gaps
                    ' in the numbering (1, 3, ...). The visible path is shortened; the Tag keeps
                    ' the full path for opening.
                    menutitle = String.Format("{0} {1}", entryCount + 1, BxPathUtility.ShortenPath(filePath, 55))

                    ' Startseite füllen
                    Dim startpagefile As New ListViewItem(menutitle, 0) With {.Tag = filePath}
                    projectsListview.Items.Add(startpagefile)

                    ' Menu füllen
                    Dim menuitem As New TD.SandBar.MenuButtonItem(menutitle) With {.Image = My.Resources.project, .Tag = filePath}
                    ' OpenProjectEventHandler reads the path back from Tag.
                    AddHandler menuitem.Activate, AddressOf OpenProjectEventHandler
                    projectsMenu.Items.Add(menuitem)
                End If
                entryCount += 1
            End While
        End If
        ' With no valid entries the submenu is hidden instead of shown empty.
        projectsMenu.Visible = projectsMenu.Items.Count > 0
        ' Pairs with BeginUpdate above, so the list redraws once after all items are added.
        projectsListview.EndUpdate()
    End Sub

    ''' <summary>
    ''' Ermittelt die zuletzt geöffneten Dateien und legt sie in der Liste ab.
    ''' </summary>
    Public Sub UpdateRecentFileList()
        ' Menü leeren
        projectFilesMenu.Items.Clear()

        Dim files As New List(Of String)(Bridalio.Software.Settings.ProgStudio.Surface.RecentFiles)
        Dim menutitle As String = ""

        ' Any exception ends the fill silently. The menu keeps the items added so far, and its
        ' visibility is left unchanged.
        Try            ' Zuletzt geöffnete Dateien der Liste hinzufügen
            If files IsNot Nothing AndAlso files.Count > 0 Then
                Dim entryCount As Integer
                While entryCount < Bridalio.Software.Settings.ProgStudio.Surface.RecentFileCount AndAlso entryCount < files.Count
                    Dim filePath As String = files(entryCount)
                    If Not String.IsNullOrEmpty(filePath) = True AndAlso File.Exists(filePath) = True Then
                        menutitle = String.Format("{0} {1}", entryCount + 1, BxPathUtility.ShortenPath(filePath, 55))
                        ' The tooltip shows the full path because the title may be shortened.
                        Dim menuitem As New TD.SandBar.MenuButtonItem(menutitle) With {.Image = projectmanager.GetImage(filePath), .Tag = filePath, .ToolTipText = filePath}
                        AddHandler menuitem.Activate, AddressOf OpenFileEventHandler
                        projectFilesMenu.Items.Add(menuitem)
                    End If
                    entryCount += 1
                End While
            End If
            projectFilesMenu.Visible = projectFilesMenu.Items.Count > 0

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Eventhandler zum Öffnen einer Datei aus der <b>Liste der zuletzt geöffneten Dateien.</b>
    ''' </summary>
    ''' <param name="sender">Das Sender- Objekt.</param>
    ''' <param name="e">Die Ereignisparameter.</param>
    Private Sub OpenFileEventHandler(ByVal sender As Object, ByVal e As EventArgs)
        ' Senders other than a menu button are ignored.
        Dim button As TD.SandBar.MenuButtonItem = TryCast(sender, TD.SandBar.MenuButtonItem)
        If button IsNot Nothing Then
            ' Ausgewählte Datei öffnen
            If button.Tag IsNot Nothing Then
                Dim file As String = CStr(button.Tag)
                projectmanager.OpenFile(file, TD.SandDock.WindowOpenMethod.OnlyDockContainer)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Eventhandler zum Öffnen eines Projektes aus der <b>Liste der zuletzt geöffneten Projekte.</b>
    ''' </summary>
    ''' <param name="sender">Das Sender- Objekt.</param>
    ''' <param name="e">Die Ereignisparameter.</param>
    Private Sub OpenProjectEventHandler(ByVal sender As Object, ByVal e As EventArgs)
        Dim button As TD.SandBar.MenuButtonItem = TryCast(sender, TD.SandBar.MenuButtonItem)
        If button IsNot Nothing Then
            If button.Tag IsNot Nothing Then
                ' Ausgewählter Projekte öffnen
                Dim file As String = CStr(button.Tag)
                projectmanager.OpenProject(file)
            End If
        End If
    End Sub

    Private Sub eventOnlyProjectOpened(ByVal sender As Object, ByVal e As EventArgs)
        ' Liste der zuletzt geöffneten Dateien aktualisieren
        UpdateRecentProjects()
    End Sub


    Private Sub eventOnlyFileOpened(ByVal sender As Object, ByVal e As FileEventArgs)
        ' Liste der zuletzt geöffneten Dateien aktualisieren
        UpdateRecentFileList()
    End Sub

    ''' <summary>
    ''' Wird ausgelöst, wenn das Umbennen des Projektes abgeschlossen ist.
    ''' </summary>
    ''' <param name="sender">Das Sender-Objekt.</param>
    ''' <param name="e">Die Ereignisparameter.</param>
    Private Sub eventOnlyProjectRenamed(ByVal sender As Object, ByVal e As CustomLabelEditedEventArgs)
        ' Rebuilds the path the project had before the rename: the new file's folder, the old
        ' label and the .bxp extension. For example, C:\P\New.bxp with old label "Old" gives
        ' C:\P\Old.bxp.
        Dim projectFile As String = Path.GetDirectoryName(projectmanager.Project.FileSystemPath)
        projectFile = String.Format("{0}\{1}.bxp", projectFile, e.OldLabel)
        Dim found As Boolean
        Dim recentProjects As String() = Bridalio.Software.Settings.ProgStudio.Surface.RecentProjects
        Dim iEntryCount As Integer
        While Not found AndAlso iEntryCount < recentProjects.Length
            Dim file As String = CStr(recentProjects.GetValue(iEntryCount))
            ' Compared case-insensitively, as Windows paths are.
            If String.Compare(file, projectFile, True) = 0 Then
                ' Only the first matching entry is replaced; found then ends the loop.
                recentProjects.SetValue(projectmanager.Project.FileSystemPath, iEntryCount)
                ' Assigned back so the setting holds the new path.
                Bridalio.Software.Settings.ProgStudio.Surface.RecentProjects = recentProjects
                ' The lists are rebuilt only when the old path was found.
                UpdateRecentProjects()
                found = True
            End If
            iEntryCount += 1
        End While
    End Sub

    ''' <summary>
    ''' Aktualisiert die Anzeige der letzten Projekte und die mit den zuletzt geöffneten Dateien.
    ''' </summary>
    ''' <remarks>Probleme beim Aktualisieren können entstehen bei kopieren, verschieben und Löschen der Dateien.</remarks>
    Public Sub Refresh()
        ' Files first, then projects. Each rebuild drops entries whose files no longer exist.
        UpdateRecentFileList()
        UpdateRecentProjects()

    End Sub

End Class
End Namespace
