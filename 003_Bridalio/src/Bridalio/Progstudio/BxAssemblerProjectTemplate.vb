Imports Bridalio
Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Software
Imports Bridalio.Shared.BxStringUtility
Imports Bridalio.Localizer
Namespace Bridalio.Progstudio

Public Class BxAssemblerProjectTemplate
    Inherits BxProjectTemplate


    Dim _assistant As New Generator

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Private Sub InitProjectFolder()
        Dim i As Integer
        Dim finished As Boolean
        Dim filename As String = StringProvider.Strings.Common.Project

        While finished = False
            i += 1
            ' Probes "<folder><sep>Project<i>" from i = 1, e.g. with Project1 and Project2 present
            ' the name becomes Project3. Past 100 it stops at 101 even if that folder exists.
            Dim path As String = String.Format("{0}{1}{2}{3}", ProjectFolderChooser.SelectedPath, System.IO.Path.DirectorySeparatorChar, filename, i)
            If Not System.IO.Directory.Exists(path) Then
                finished = True
            Else
                If i > 100 Then finished = True
            End If
        End While

        ProjectNameCtrl.Text = filename & i.ToString

    End Sub

    Protected Overrides Sub OnAddToExistingProjectChanged()
        MyBase.OnAddToExistingProjectChanged()

        ' The system path comes from the open project, so folder input is hidden.
        ProjectFolderChooser.Visible = Not AddToExistingProject
        ExtraFolderCheckbox.Visible = ProjectFolderChooser.Visible
        BxLabel1.Visible = ProjectFolderChooser.Visible

        If AddToExistingProject Then
            ProjectNameLabel.TextStringID = 631
        Else
            ProjectNameLabel.TextStringID = 627
        End If
    End Sub

    Private Sub Wizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetProjectFolder()
    End Sub

    Private Sub SetProjectFolder()
        Dim projectpath As String

        projectpath = Settings.ProgStudio.Projectmanager.DefaultProjectPath

        ' The fallback folder is not created here. If it is missing, CheckOKButtonState reports
        ' it.
        If String.IsNullOrEmpty(projectpath) OrElse Not IO.Directory.Exists(projectpath) Then
            projectpath = IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), "BX-PROGSTD")
        End If

        ProjectFolderChooser.SelectedPath = projectpath
        InitProjectFolder()
    End Sub

    Private Sub AssistantButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AssistantButton.Click
        ' Values are copied before UpdateTimerDelays so the delays use the current clock and
        ' divider.
        _assistant.MemorySize = BxmcS51MemorySizeSelectionControl1.MemorySize
        _assistant.Quarz = BxmcS51SpeedSelectionControl1.Frequency
        _assistant.Teiler = BxmcS51SpeedSelectionControl1.FrequencyDivider
        _assistant.UpdateTimerDelays()
        _assistant.ShowDialog()
    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure. Each passed check clears its own error
    ''' mark.
    ''' </summary>
    Public Overrides Function CheckOKButtonState() As Object

        If Not BxPathUtility.IsValidFilename(ProjectNameCtrl.Text) Then
            ErrorProvider1.SetError(ProjectNameCtrl, StringProvider.Strings.Files.Messages.InvalidFilenamePleaseCorrectAndRetry)
            Return False
        Else
            ErrorProvider1.SetError(ProjectNameCtrl, String.Empty)
        End If


        If Not System.IO.Directory.Exists(ProjectFolderChooser.SelectedPath) Then
            ErrorProvider1.SetError(ProjectFolderChooser, StringProvider.Strings.Files.Messages.PleaseChooseAValidPathAndFile)
            Return False
        Else
            ErrorProvider1.SetError(ProjectFolderChooser, String.Empty)
        End If


        If Not FileHelper.CanUserCreateDirectories(ProjectFolderChooser.SelectedPath) Then
            ErrorProvider1.SetError(ProjectFolderChooser, StringProvider.Strings.Files.Messages.InsufficientFilePermissionsForFolder)
            Return False
        Else
            ErrorProvider1.SetError(ProjectFolderChooser, String.Empty)
        End If
        Return True

    End Function

    Private Sub SettingChangeEventHandler(ByVal sender As Object, ByVal e As EventArgs) Handles ProjectFolderChooser.SelectedPathChanged, ProjectNameCtrl.TextChanged
        OKButtonEnabled = False
        ' OK stays disabled until the next tick re-runs the checks, so validation does not run on
        ' every keystroke.
        Timer1.Start()
    End Sub

    Public Overrides Function CreateProject() As Projectnode
        If AddToExistingProject Then
            Dim pdlg As BxCreateProjectDialog
            pdlg = TryCast(TopLevelControl, BxCreateProjectDialog)
            ' Adding a system needs this page hosted in a BxCreateProjectDialog for the open
            ' project.
            If pdlg Is Nothing Then Throw New NullReferenceException
            Dim name As String = GetNextFreeName(pdlg.Project.SystemNames, ProjectNameCtrl.Text)
            Dim snode As New Systemnode(False, name, pdlg.Project.GetSystemPath(name), Mcs51Chooser.SelectedChip, True)
            snode.Config.MemorySize = BxmcS51MemorySizeSelectionControl1.MemorySize
            snode.Config.Frequency = BxmcS51SpeedSelectionControl1.Frequency
            snode.Config.FrequencyDivider = BxmcS51SpeedSelectionControl1.FrequencyDivider
            ' XRAM is always 64 KiB here, whatever memory size was picked.
            snode.Config.XRamSize = 65536

            pdlg.Project.Nodes.Add(snode)
            Return pdlg.Project
        End If


        ' SelectedChip must be set here, since the designer starts it as Nothing. This is a shared
        ' member, set before GenerateWizardCode runs.
        Generator.ChoosenMicrocontrollerPath = Mcs51Chooser.SelectedChip.IncludeFile
        _assistant.GenerateWizardCode()
        Dim projectname As String = ProjectNameCtrl.Text.Trim
        Dim projectpath As String = ProjectFolderChooser.SelectedPath.Trim
        If ExtraFolderCheckbox.Checked Then projectpath = IO.Path.Combine(projectpath, projectname)
        ' With folder C:\P, name Demo and the checkbox set, the file is C:\P\Demo\Demo.prjx.
        ' ChangeExtension replaces any dot suffix, so "My.Proj" gives My.prjx.
        projectpath = IO.Path.Combine(projectpath, projectname)
        projectpath = IO.Path.ChangeExtension(projectpath, "prjx")
        Dim projfile As String = projectpath
        Dim pnode As Projectnode
        If projectname IsNot Nothing Then
            pnode = New Projectnode(projectname, projectname, projfile, False, Mcs51Chooser.SelectedChip)
        End If

        ' Clock and memory choices go only to the active system, and only if the new project has
        ' one.
        If pnode.Nodes.Count > 0 Then
            Dim sn As Systemnode
            sn = pnode.GetActiveSystem()
            sn.Config.Frequency = BxmcS51SpeedSelectionControl1.Frequency
            sn.Config.FrequencyDivider = BxmcS51SpeedSelectionControl1.FrequencyDivider
            sn.Config.MemorySize = BxmcS51MemorySizeSelectionControl1.MemorySize

        End If
        Return pnode
    End Function

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopped first so one burst of changes gives a single check.
        Timer1.Enabled = False
        OKButtonEnabled = CheckOKButtonState()
    End Sub
End Class
End Namespace
