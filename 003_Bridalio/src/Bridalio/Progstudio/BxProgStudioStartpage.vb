Imports System.IO
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.Base
Imports Bridalio.Shared.Extensions
Imports Bridalio.Software
Imports Bridalio.Windows.Forms

Namespace Bridalio.Progstudio
Public Class BxProgStudioStartpage
    Inherits UserControl
    Implements ILanguageObserver

    Private img As System.Drawing.Image

    Sub New()
        ' These styles are set before InitializeComponent. OnPaintBackground then paints the
        ' gradient double-buffered, and every resize redraws it at the new size.
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        img = My.Resources.Prog_Studio
        ' The header strip tiles its background image (Panel1_Paint), which the designer does not set.
        Panel1.BackgroundImage = My.Resources.Header_ProgStudio_80

        ' This is set after InitializeComponent, so it replaces the designer value.
        Me.PanelHeaderOfStartpage.Product = BxProducts.ProgStudio

    End Sub

#Region "             OPEN HELP, OPEN EXAMPLE , PAINTING                  "

    Private Sub ShowOfflineDocHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkOpenDocumentation.LinkClicked
        ' Outside a BxProgStudio window, the link does nothing.
        Dim frame = TryCast(Me.TopLevelControl, BxProgStudio)

        If frame IsNot Nothing Then
            frame.Commands.GetCommand(PsCommands.OpenHelp).Execute()
        End If
    End Sub

    Private Sub btnOpenExample(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkOpenExampleProject.LinkClicked
        Dim frame = TryCast(Me.TopLevelControl, BxProgStudio)

        If (frame IsNot Nothing) Then
            frame.Projectmanager1.ShowOpenProjectDialog(AppDataPath())
        End If
    End Sub

    Private Function AppDataPath() As String
        Dim appPath = Application.StartupPath

        Dim dXamples As String
        dXamples = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "AT89Prog XXX")

        ' Lookup order: the folder in My Documents first, then DEMO under the startup path, and
        ' finally My Documents itself.
        If IO.Directory.Exists(dXamples) Then Return dXamples
        dXamples = IO.Path.Combine(appPath, "DEMO")

        If IO.Directory.Exists(dXamples) Then Return dXamples
        Return My.Computer.FileSystem.SpecialDirectories.MyDocuments
    End Function

    Private Sub ShowWebsite(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkVisistBridalioNewsSide.LinkClicked, LinkVisitForum.LinkClicked
        Dim strAdress As String

        If sender Is LinkVisitForum Then
            strAdress = StringProvider.Strings.Bridalio.url.ProgForum

        ElseIf sender Is LinkVisistBridalioNewsSide Then
            strAdress = StringProvider.Strings.Bridalio.url.BridalioStartside

        Else
            ' Other senders start no process.
            Return
        End If
        System.Diagnostics.Process.Start(strAdress)
    End Sub

    Private Sub ShowServiceEMailClientHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkSendEmailToService.LinkClicked
        Dim frame = TryCast(Me.TopLevelControl, BxProgStudio)

        If frame IsNot Nothing Then
            frame.Commands.GetCommand(PsCommands.SendEmailToSupport).Execute()
        End If
    End Sub

    Private Sub Btn_Hide_Click(sender As Object, e As System.EventArgs)
        ' This toggles the setting rather than setting it, so two calls restore the original
        ' value.
        Bridalio.Software.Settings.ProgStudio.Surface.ShowStartpage = Not Bridalio.Software.Settings.ProgStudio.Surface.ShowStartpage
        My.Settings.Save()
    End Sub

#Region "Scroll"
    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        Dim rect As Rectangle = New Rectangle(0, 0, Width, Height)
        ' The rectangle is the visible client area, and LinearGradientBrush rejects an empty
        ' rectangle, so a collapsed or minimized control must return before the brush is built.
        If Width <= 0 OrElse Height <= 0 Then Return

        Using brush = New Drawing2D.LinearGradientBrush(rect, _
                                                        Color.FromArgb(255, 236, 225, 201), _
                                                        Color.White, Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(brush, rect)
        End Using
    End Sub

    Protected Overrides Sub OnScroll(ByVal se As ScrollEventArgs)
        MyBase.OnScroll(se)
        ' The gradient fills the viewport rather than the scrolled content, so the whole area is
        ' repainted after scrolling to keep the gradient from tearing.
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        ' A wheel scroll moves the content the same way, so it is repainted too.
        Invalidate()
    End Sub
#End Region

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        Dim x As Integer = 0
        ' The background image is tiled from left to right and needs a positive width to advance
        ' x. For example, a 100-pixel image on a 464-pixel panel is drawn at 0, 100, 200, 300 and
        ' 400, and the last copy is clipped.
        Dim i As Integer = Panel1.BackgroundImage.Width
        While (x < Panel1.Width)
            e.Graphics.DrawImageUnscaled(Panel1.BackgroundImage, x, 0)
            x += i
        End While
    End Sub

    Private Sub ListView1_Activated(sender As Object, e As System.EventArgs) Handles ListView1.ItemActivate
        ' A project opens only for exactly one selected item whose Tag holds the project file
        ' path.
        If (Me.ListView1.SelectedItems.Count = 1) AndAlso _
                (Me.ListView1.SelectedItems.Item(0).Tag IsNot Nothing) Then
            Dim strProjectFile As String = CStr(Me.ListView1.SelectedItems.Item(0).Tag)
            Dim parent = TryCast(Me.TopLevelControl, BxProgStudio)
            If (parent IsNot Nothing) Then
                parent.Projectmanager1.OpenProject(strProjectFile)
            End If
        End If
    End Sub

#End Region

    'handles events when language object will change
    Public Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        PanelRecentProjects.CaptionText = StringProvider.Strings.Files.RecentProjects
        PanelFirstSteps.CaptionText = StringProvider.Strings.Windows.Startpage.FirstSteps
        PanelJoinTheCommunity.CaptionText = StringProvider.Strings.Windows.Startpage.JoinTheCommunity
        PanelStayUpToDate.CaptionText = StringProvider.Strings.Windows.Startpage.StayUpToDate
        PanelTechnicalProblems.CaptionText = StringProvider.Strings.Dialogs.AboutDialog.ServiceAndTechnicalHelp

        LinkNewProject.Text = StringProvider.Strings.ProjectManager.Commands.NewProject
        LinkOpenProject.Text = StringProvider.Strings.Files.OpenProject
        LinkOpenDocumentation.Text = StringProvider.Strings.Help.OpenDocumentation
        LinkOpenExampleProject.Text = StringProvider.Strings.ProjectManager.Commands.OpenExampleProject
        LinkSendEmailToService.Text = StringProvider.Strings.Dialogs.AboutDialog.SendEmailToService
        LinkVisistBridalioNewsSide.Text = StringProvider.Strings.Dialogs.AboutDialog.VisitNewsSide
        LinkVisitForum.Text = StringProvider.Strings.Dialogs.AboutDialog.VisitProgForum
    End Sub
End Class
End Namespace
