Namespace Bridalio.Progstudio
''' <summary>
''' The C project page (listed in god mode): a project, or a system added to the open project,
''' whose system is a C system for the chosen controller with an empty Main.c, compiled by SDCC.
''' </summary>
Public Class BxSDCCProjectTemplate

    Protected Overrides Sub OnAddToExistingProjectChanged()
        MyBase.OnAddToExistingProjectChanged()

        ' The system path comes from the open project, so folder input is hidden.
        ProjectFolderChooser.Visible = Not AddToExistingProject
        BxLabel1.Visible = ProjectFolderChooser.Visible
    End Sub

    Private Sub TemplateLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetProjectFolder(ProjectFolderChooser, ProjectNameCtrl)
    End Sub

    Public Overrides Function CheckOKButtonState() As Object
        Return CheckNameAndFolder(ProjectNameCtrl, ProjectFolderChooser, ErrorProvider1)
    End Function

    Private Sub SettingChangeEventHandler(ByVal sender As Object, ByVal e As EventArgs) Handles ProjectFolderChooser.SelectedPathChanged, ProjectNameCtrl.TextChanged
        OKButtonEnabled = CBool(CheckOKButtonState())
    End Sub

    Public Overrides Function CreateProject() As Projectnode
        Dim pnode As Projectnode
        Dim snode As Systemnode
        If AddToExistingProject Then
            Dim pdlg As BxCreateProjectDialog = DirectCast(TopLevelControl, BxCreateProjectDialog)
            Dim name As String = Bridalio.Shared.BxStringUtility.GetNextFreeName(pdlg.Project.SystemNames, ProjectNameCtrl.Text)
            snode = New Systemnode(True, name, pdlg.Project.GetSystemPath(name), Mcs51Chooser.SelectedChip, True)
            pdlg.Project.Nodes.Add(snode)
            pnode = pdlg.Project
        Else
            Dim projectname As String = ProjectNameCtrl.Text.Trim
            Dim projfile As String = IO.Path.ChangeExtension(IO.Path.Combine(ProjectFolderChooser.SelectedPath.Trim, projectname), "prjx")
            pnode = New Projectnode(projectname, projectname, projfile, True, Mcs51Chooser.SelectedChip)
            snode = pnode.GetActiveSystem()
        End If
        ' The compiler as the system's application settings (BxApplicationTab) keep it.
        snode.Config.UsedCompiler = BxCompilerType.SDCC
        Return pnode
    End Function
End Class
End Namespace
