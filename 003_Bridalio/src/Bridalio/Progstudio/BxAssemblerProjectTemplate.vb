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
        SetProjectFolder(ProjectFolderChooser, ProjectNameCtrl)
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

    Public Overrides Function CheckOKButtonState() As Object
        Return CheckNameAndFolder(ProjectNameCtrl, ProjectFolderChooser, ErrorProvider1)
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
