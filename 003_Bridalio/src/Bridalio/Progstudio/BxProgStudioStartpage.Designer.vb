Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxProgStudioStartpage
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxProgStudioStartpage))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelHeaderOfStartpage = New Bridalio.Windows.Forms.BxProductBackground()
        Me.PanelTechnicalProblems = New Bridalio.Windows.Forms.BxCaptionPanel()
        Me.Lbl_ServiceInfo = New Bridalio.Windows.Forms.BxLabel()
        Me.LinkSendEmailToService = New System.Windows.Forms.LinkLabel()
        Me.LabelAsterics = New Bridalio.Windows.Forms.BxLabel()
        Me.PanelJoinTheCommunity = New Bridalio.Windows.Forms.BxCaptionPanel()
        Me.Lbl_CommunityInfo = New Bridalio.Windows.Forms.BxLabel()
        Me.LinkVisitForum = New System.Windows.Forms.LinkLabel()
        Me.PanelStayUpToDate = New Bridalio.Windows.Forms.BxCaptionPanel()
        Me.Lbl_NewsInfo = New Bridalio.Windows.Forms.BxLabel()
        Me.LinkVisistBridalioNewsSide = New System.Windows.Forms.LinkLabel()
        Me.PanelRecentProjects = New Bridalio.Windows.Forms.BxCaptionPanel()
        Me.LinkOpenProject = New System.Windows.Forms.LinkLabel()
        Me.LinkNewProject = New System.Windows.Forms.LinkLabel()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.PanelFirstSteps = New Bridalio.Windows.Forms.BxCaptionPanel()
        Me.Lbl_OpenExampleInfo = New Bridalio.Windows.Forms.BxLabel()
        Me.LabelOpenDocumentInfo = New Bridalio.Windows.Forms.BxLabel()
        Me.LinkOpenExampleProject = New System.Windows.Forms.LinkLabel()
        Me.LinkOpenDocumentation = New System.Windows.Forms.LinkLabel()
        Me.Panel1 = New Bridalio.Windows.Forms.BxHeader()
        Me.PanelHeaderOfStartpage.SuspendLayout()
        Me.PanelTechnicalProblems.SuspendLayout()
        Me.PanelJoinTheCommunity.SuspendLayout()
        Me.PanelStayUpToDate.SuspendLayout()
        Me.PanelRecentProjects.SuspendLayout()
        Me.PanelFirstSteps.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        '
        'PanelHeaderOfStartpage
        '
        Me.PanelHeaderOfStartpage.Controls.Add(Me.PanelTechnicalProblems)
        Me.PanelHeaderOfStartpage.Controls.Add(Me.LabelAsterics)
        Me.PanelHeaderOfStartpage.Controls.Add(Me.PanelJoinTheCommunity)
        Me.PanelHeaderOfStartpage.Controls.Add(Me.PanelStayUpToDate)
        Me.PanelHeaderOfStartpage.Controls.Add(Me.PanelRecentProjects)
        Me.PanelHeaderOfStartpage.Controls.Add(Me.PanelFirstSteps)
        Me.PanelHeaderOfStartpage.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelHeaderOfStartpage.Location = New System.Drawing.Point(0, 34)
        Me.PanelHeaderOfStartpage.Name = "PanelHeaderOfStartpage"
        Me.PanelHeaderOfStartpage.Product = CType(1, Bridalio.Windows.Forms.BxProducts)
        Me.PanelHeaderOfStartpage.Size = New System.Drawing.Size(464, 786)
        Me.PanelHeaderOfStartpage.TabIndex = 1
        '
        'PanelTechnicalProblems
        '
        Me.PanelTechnicalProblems.ActiveCaptionTextColor = System.Drawing.Color.Gold
        Me.PanelTechnicalProblems.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelTechnicalProblems.BackColor = System.Drawing.Color.Transparent
        Me.PanelTechnicalProblems.CaptionCurveRadius = 10
        Me.PanelTechnicalProblems.CaptionLeftColor = System.Drawing.Color.Black
        Me.PanelTechnicalProblems.CaptionRightColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(111, Byte), Integer))
        Me.PanelTechnicalProblems.CaptionText = "Service and technical help"
        Me.PanelTechnicalProblems.Controls.Add(Me.Lbl_ServiceInfo)
        Me.PanelTechnicalProblems.Controls.Add(Me.LinkSendEmailToService)
        Me.PanelTechnicalProblems.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanelTechnicalProblems.ForeColor = System.Drawing.Color.White
        Me.PanelTechnicalProblems.Image = Global.My.Resources.Resources.Wrench
        Me.PanelTechnicalProblems.ImageOffsetY = 0
        Me.PanelTechnicalProblems.InactiveCaptionTextColor = System.Drawing.Color.Silver
        Me.PanelTechnicalProblems.Location = New System.Drawing.Point(16, 606)
        Me.PanelTechnicalProblems.Name = "PanelTechnicalProblems"
        Me.PanelTechnicalProblems.Size = New System.Drawing.Size(432, 150)
        Me.PanelTechnicalProblems.SurfaceBorderStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.PanelTechnicalProblems.SurfaceBottomRightColor = System.Drawing.Color.White
        Me.PanelTechnicalProblems.SurfaceOutlineColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PanelTechnicalProblems.SurfaceTopLeftColor = System.Drawing.Color.White
        Me.PanelTechnicalProblems.TabIndex = 17
        '
        'Lbl_ServiceInfo
        '
        Me.Lbl_ServiceInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_ServiceInfo.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_ServiceInfo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Lbl_ServiceInfo.Location = New System.Drawing.Point(7, 44)
        Me.Lbl_ServiceInfo.Name = "Lbl_ServiceInfo"
        Me.Lbl_ServiceInfo.Size = New System.Drawing.Size(411, 102)
        Me.Lbl_ServiceInfo.SkipEvents = False
        Me.Lbl_ServiceInfo.TabIndex = 18
        Me.Lbl_ServiceInfo.Text = resources.GetString("Lbl_ServiceInfo.Text")
        Me.Lbl_ServiceInfo.TextStringID = 998
        '
        'LinkSendEmailToService
        '
        Me.LinkSendEmailToService.ActiveLinkColor = System.Drawing.Color.Orange
        Me.LinkSendEmailToService.AutoSize = True
        Me.LinkSendEmailToService.BackColor = System.Drawing.Color.White
        Me.LinkSendEmailToService.ForeColor = System.Drawing.Color.White
        Me.LinkSendEmailToService.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkSendEmailToService.LinkColor = System.Drawing.Color.Black
        Me.LinkSendEmailToService.Location = New System.Drawing.Point(7, 27)
        Me.LinkSendEmailToService.Name = "LinkSendEmailToService"
        Me.LinkSendEmailToService.Size = New System.Drawing.Size(265, 16)
        Me.LinkSendEmailToService.TabIndex = 19
        Me.LinkSendEmailToService.TabStop = True
        Me.LinkSendEmailToService.Text = "Send Email To our Service Support"
        Me.LinkSendEmailToService.VisitedLinkColor = System.Drawing.Color.Black
        '
        'LabelAsterics
        '
        Me.LabelAsterics.AutoSize = True
        Me.LabelAsterics.BackColor = System.Drawing.Color.Transparent
        Me.LabelAsterics.ForeColor = System.Drawing.Color.Silver
        Me.LabelAsterics.Location = New System.Drawing.Point(13, 768)
        Me.LabelAsterics.Name = "LabelAsterics"
        Me.LabelAsterics.Size = New System.Drawing.Size(168, 13)
        Me.LabelAsterics.SkipEvents = False
        Me.LabelAsterics.TabIndex = 20
        Me.LabelAsterics.Text = "* Bridalio Online Resources"
        Me.LabelAsterics.TextStringID = 968
        '
        'PanelJoinTheCommunity
        '
        Me.PanelJoinTheCommunity.ActiveCaptionTextColor = System.Drawing.Color.Gold
        Me.PanelJoinTheCommunity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelJoinTheCommunity.BackColor = System.Drawing.Color.Transparent
        Me.PanelJoinTheCommunity.CaptionCurveRadius = 10
        Me.PanelJoinTheCommunity.CaptionLeftColor = System.Drawing.Color.Black
        Me.PanelJoinTheCommunity.CaptionRightColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(111, Byte), Integer))
        Me.PanelJoinTheCommunity.CaptionText = "Join the Community"
        Me.PanelJoinTheCommunity.Controls.Add(Me.Lbl_CommunityInfo)
        Me.PanelJoinTheCommunity.Controls.Add(Me.LinkVisitForum)
        Me.PanelJoinTheCommunity.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanelJoinTheCommunity.ForeColor = System.Drawing.Color.White
        Me.PanelJoinTheCommunity.Image = Global.My.Resources.Resources.Community
        Me.PanelJoinTheCommunity.ImageOffsetY = 0
        Me.PanelJoinTheCommunity.InactiveCaptionTextColor = System.Drawing.Color.Silver
        Me.PanelJoinTheCommunity.Location = New System.Drawing.Point(16, 507)
        Me.PanelJoinTheCommunity.Name = "PanelJoinTheCommunity"
        Me.PanelJoinTheCommunity.Size = New System.Drawing.Size(432, 93)
        Me.PanelJoinTheCommunity.SurfaceBorderStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.PanelJoinTheCommunity.SurfaceBottomRightColor = System.Drawing.Color.White
        Me.PanelJoinTheCommunity.SurfaceOutlineColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PanelJoinTheCommunity.SurfaceTopLeftColor = System.Drawing.Color.White
        Me.PanelJoinTheCommunity.TabIndex = 11
        '
        'Lbl_CommunityInfo
        '
        Me.Lbl_CommunityInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_CommunityInfo.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_CommunityInfo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Lbl_CommunityInfo.Location = New System.Drawing.Point(7, 44)
        Me.Lbl_CommunityInfo.Name = "Lbl_CommunityInfo"
        Me.Lbl_CommunityInfo.Size = New System.Drawing.Size(411, 40)
        Me.Lbl_CommunityInfo.SkipEvents = False
        Me.Lbl_CommunityInfo.TabIndex = 12
        Me.Lbl_CommunityInfo.Text = resources.GetString("Lbl_CommunityInfo.Text")
        Me.Lbl_CommunityInfo.TextStringID = 996
        '
        'LinkVisitForum
        '
        Me.LinkVisitForum.ActiveLinkColor = System.Drawing.Color.Orange
        Me.LinkVisitForum.AutoSize = True
        Me.LinkVisitForum.BackColor = System.Drawing.Color.White
        Me.LinkVisitForum.ForeColor = System.Drawing.Color.White
        Me.LinkVisitForum.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkVisitForum.LinkColor = System.Drawing.Color.Black
        Me.LinkVisitForum.Location = New System.Drawing.Point(7, 28)
        Me.LinkVisitForum.Name = "LinkVisitForum"
        Me.LinkVisitForum.Size = New System.Drawing.Size(167, 16)
        Me.LinkVisitForum.TabIndex = 13
        Me.LinkVisitForum.TabStop = True
        Me.LinkVisitForum.Text = "Visit Bridalio programmer forum"
        Me.LinkVisitForum.VisitedLinkColor = System.Drawing.Color.Black
        '
        'PanelStayUpToDate
        '
        Me.PanelStayUpToDate.ActiveCaptionTextColor = System.Drawing.Color.Gold
        Me.PanelStayUpToDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelStayUpToDate.BackColor = System.Drawing.Color.Transparent
        Me.PanelStayUpToDate.CaptionCurveRadius = 10
        Me.PanelStayUpToDate.CaptionLeftColor = System.Drawing.Color.Black
        Me.PanelStayUpToDate.CaptionRightColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(111, Byte), Integer))
        Me.PanelStayUpToDate.CaptionText = "Stay up to Date"
        Me.PanelStayUpToDate.Controls.Add(Me.Lbl_NewsInfo)
        Me.PanelStayUpToDate.Controls.Add(Me.LinkVisistBridalioNewsSide)
        Me.PanelStayUpToDate.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanelStayUpToDate.ForeColor = System.Drawing.Color.White
        Me.PanelStayUpToDate.Image = Global.My.Resources.Resources.Newspaper
        Me.PanelStayUpToDate.ImageOffsetY = 0
        Me.PanelStayUpToDate.InactiveCaptionTextColor = System.Drawing.Color.Silver
        Me.PanelStayUpToDate.Location = New System.Drawing.Point(16, 417)
        Me.PanelStayUpToDate.Name = "PanelStayUpToDate"
        Me.PanelStayUpToDate.Size = New System.Drawing.Size(432, 84)
        Me.PanelStayUpToDate.SurfaceBorderStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.PanelStayUpToDate.SurfaceBottomRightColor = System.Drawing.Color.White
        Me.PanelStayUpToDate.SurfaceOutlineColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PanelStayUpToDate.SurfaceTopLeftColor = System.Drawing.Color.White
        Me.PanelStayUpToDate.TabIndex = 14
        '
        'Lbl_NewsInfo
        '
        Me.Lbl_NewsInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_NewsInfo.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_NewsInfo.ForeColor = System.Drawing.Color.Black
        Me.Lbl_NewsInfo.Location = New System.Drawing.Point(10, 47)
        Me.Lbl_NewsInfo.Name = "Lbl_NewsInfo"
        Me.Lbl_NewsInfo.Size = New System.Drawing.Size(411, 32)
        Me.Lbl_NewsInfo.SkipEvents = False
        Me.Lbl_NewsInfo.TabIndex = 15
        Me.Lbl_NewsInfo.Text = "Bridalio will inform you over our news side about updates & news about our Prog Studio * "
        Me.Lbl_NewsInfo.TextStringID = 997
        '
        'LinkVisistBridalioNewsSide
        '
        Me.LinkVisistBridalioNewsSide.ActiveLinkColor = System.Drawing.Color.Orange
        Me.LinkVisistBridalioNewsSide.AutoSize = True
        Me.LinkVisistBridalioNewsSide.BackColor = System.Drawing.Color.White
        Me.LinkVisistBridalioNewsSide.ForeColor = System.Drawing.Color.White
        Me.LinkVisistBridalioNewsSide.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkVisistBridalioNewsSide.LinkColor = System.Drawing.Color.Black
        Me.LinkVisistBridalioNewsSide.Location = New System.Drawing.Point(10, 31)
        Me.LinkVisistBridalioNewsSide.Name = "LinkVisistBridalioNewsSide"
        Me.LinkVisistBridalioNewsSide.Size = New System.Drawing.Size(177, 16)
        Me.LinkVisistBridalioNewsSide.TabIndex = 16
        Me.LinkVisistBridalioNewsSide.TabStop = True
        Me.LinkVisistBridalioNewsSide.Text = "Visit Bridalio Products Website"
        Me.LinkVisistBridalioNewsSide.VisitedLinkColor = System.Drawing.Color.Black
        '
        'PanelRecentProjects
        '
        Me.PanelRecentProjects.ActiveCaptionTextColor = System.Drawing.Color.Gold
        Me.PanelRecentProjects.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelRecentProjects.BackColor = System.Drawing.Color.Transparent
        Me.PanelRecentProjects.CaptionCurveRadius = 10
        Me.PanelRecentProjects.CaptionLeftColor = System.Drawing.Color.Black
        Me.PanelRecentProjects.CaptionRightColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(111, Byte), Integer))
        Me.PanelRecentProjects.CaptionText = "Recent Projects"
        Me.PanelRecentProjects.Controls.Add(Me.LinkOpenProject)
        Me.PanelRecentProjects.Controls.Add(Me.LinkNewProject)
        Me.PanelRecentProjects.Controls.Add(Me.ListView1)
        Me.PanelRecentProjects.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanelRecentProjects.ForeColor = System.Drawing.Color.White
        Me.PanelRecentProjects.Image = Global.My.Resources.Resources.project
        Me.PanelRecentProjects.ImageOffsetY = 0
        Me.PanelRecentProjects.InactiveCaptionTextColor = System.Drawing.Color.Silver
        Me.PanelRecentProjects.Location = New System.Drawing.Point(16, 84)
        Me.PanelRecentProjects.Name = "PanelRecentProjects"
        Me.PanelRecentProjects.Size = New System.Drawing.Size(432, 198)
        Me.PanelRecentProjects.SurfaceBorderStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.PanelRecentProjects.SurfaceBottomRightColor = System.Drawing.Color.White
        Me.PanelRecentProjects.SurfaceOutlineColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PanelRecentProjects.SurfaceTopLeftColor = System.Drawing.Color.White
        Me.PanelRecentProjects.TabIndex = 2
        '
        'LinkOpenProject
        '
        Me.LinkOpenProject.ActiveLinkColor = System.Drawing.Color.Orange
        Me.LinkOpenProject.AutoSize = True
        Me.LinkOpenProject.BackColor = System.Drawing.Color.White
        Me.LinkOpenProject.ForeColor = System.Drawing.Color.White
        Me.LinkOpenProject.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkOpenProject.LinkColor = System.Drawing.Color.Black
        Me.LinkOpenProject.Location = New System.Drawing.Point(10, 155)
        Me.LinkOpenProject.Name = "LinkOpenProject"
        Me.LinkOpenProject.Size = New System.Drawing.Size(86, 16)
        Me.LinkOpenProject.TabIndex = 5
        Me.LinkOpenProject.TabStop = True
        Me.LinkOpenProject.Text = "Open project..."
        Me.LinkOpenProject.VisitedLinkColor = System.Drawing.Color.Black
        '
        'LinkNewProject
        '
        Me.LinkNewProject.ActiveLinkColor = System.Drawing.Color.Orange
        Me.LinkNewProject.AutoSize = True
        Me.LinkNewProject.BackColor = System.Drawing.Color.White
        Me.LinkNewProject.ForeColor = System.Drawing.Color.White
        Me.LinkNewProject.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkNewProject.LinkColor = System.Drawing.Color.Black
        Me.LinkNewProject.Location = New System.Drawing.Point(10, 173)
        Me.LinkNewProject.Name = "LinkNewProject"
        Me.LinkNewProject.Size = New System.Drawing.Size(123, 16)
        Me.LinkNewProject.TabIndex = 4
        Me.LinkNewProject.TabStop = True
        Me.LinkNewProject.Text = "Create new project..."
        Me.LinkNewProject.VisitedLinkColor = System.Drawing.Color.Black
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Location = New System.Drawing.Point(13, 34)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(405, 119)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.TabIndex = 3
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.List
        '
        'PanelFirstSteps
        '
        Me.PanelFirstSteps.ActiveCaptionTextColor = System.Drawing.Color.Gold
        Me.PanelFirstSteps.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelFirstSteps.BackColor = System.Drawing.Color.Transparent
        Me.PanelFirstSteps.CaptionCurveRadius = 10
        Me.PanelFirstSteps.CaptionLeftColor = System.Drawing.Color.Black
        Me.PanelFirstSteps.CaptionRightColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(111, Byte), Integer))
        Me.PanelFirstSteps.CaptionText = "First steps with the Bridalio Prog Studio"
        Me.PanelFirstSteps.Controls.Add(Me.Lbl_OpenExampleInfo)
        Me.PanelFirstSteps.Controls.Add(Me.LabelOpenDocumentInfo)
        Me.PanelFirstSteps.Controls.Add(Me.LinkOpenExampleProject)
        Me.PanelFirstSteps.Controls.Add(Me.LinkOpenDocumentation)
        Me.PanelFirstSteps.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanelFirstSteps.ForeColor = System.Drawing.Color.Black
        Me.PanelFirstSteps.Image = Global.My.Resources.Resources.FirstSteps
        Me.PanelFirstSteps.ImageOffsetY = 0
        Me.PanelFirstSteps.InactiveCaptionTextColor = System.Drawing.Color.Silver
        Me.PanelFirstSteps.Location = New System.Drawing.Point(16, 290)
        Me.PanelFirstSteps.Name = "PanelFirstSteps"
        Me.PanelFirstSteps.Size = New System.Drawing.Size(432, 121)
        Me.PanelFirstSteps.SurfaceBorderStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.PanelFirstSteps.SurfaceBottomRightColor = System.Drawing.Color.White
        Me.PanelFirstSteps.SurfaceOutlineColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PanelFirstSteps.SurfaceTopLeftColor = System.Drawing.Color.White
        Me.PanelFirstSteps.TabIndex = 6
        '
        'Lbl_OpenExampleInfo
        '
        Me.Lbl_OpenExampleInfo.AutoSize = True
        Me.Lbl_OpenExampleInfo.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_OpenExampleInfo.ForeColor = System.Drawing.Color.Black
        Me.Lbl_OpenExampleInfo.Location = New System.Drawing.Point(10, 90)
        Me.Lbl_OpenExampleInfo.Name = "Lbl_OpenExampleInfo"
        Me.Lbl_OpenExampleInfo.Size = New System.Drawing.Size(451, 16)
        Me.Lbl_OpenExampleInfo.SkipEvents = False
        Me.Lbl_OpenExampleInfo.TabIndex = 9
        Me.Lbl_OpenExampleInfo.Text = "You can also open an example project and read all source code details from it. *"
        Me.Lbl_OpenExampleInfo.TextStringID = 995
        '
        'LabelOpenDocumentInfo
        '
        Me.LabelOpenDocumentInfo.AutoSize = True
        Me.LabelOpenDocumentInfo.BackColor = System.Drawing.Color.Transparent
        Me.LabelOpenDocumentInfo.ForeColor = System.Drawing.Color.Black
        Me.LabelOpenDocumentInfo.Location = New System.Drawing.Point(10, 52)
        Me.LabelOpenDocumentInfo.Name = "LabelOpenDocumentInfo"
        Me.LabelOpenDocumentInfo.Size = New System.Drawing.Size(450, 16)
        Me.LabelOpenDocumentInfo.SkipEvents = False
        Me.LabelOpenDocumentInfo.TabIndex = 7
        Me.LabelOpenDocumentInfo.Text = "To learn how to program with the Bridalio Prog Studio look at the tutorial. *"
        Me.LabelOpenDocumentInfo.TextStringID = 994
        '
        'LinkOpenExampleProject
        '
        Me.LinkOpenExampleProject.ActiveLinkColor = System.Drawing.Color.Orange
        Me.LinkOpenExampleProject.AutoSize = True
        Me.LinkOpenExampleProject.BackColor = System.Drawing.Color.White
        Me.LinkOpenExampleProject.ForeColor = System.Drawing.Color.White
        Me.LinkOpenExampleProject.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkOpenExampleProject.LinkColor = System.Drawing.Color.Black
        Me.LinkOpenExampleProject.Location = New System.Drawing.Point(10, 74)
        Me.LinkOpenExampleProject.Name = "LinkOpenExampleProject"
        Me.LinkOpenExampleProject.Size = New System.Drawing.Size(150, 16)
        Me.LinkOpenExampleProject.TabIndex = 10
        Me.LinkOpenExampleProject.TabStop = True
        Me.LinkOpenExampleProject.Text = "Open example Project"
        Me.LinkOpenExampleProject.VisitedLinkColor = System.Drawing.Color.Black
        '
        'LinkOpenDocumentation
        '
        Me.LinkOpenDocumentation.ActiveLinkColor = System.Drawing.Color.Orange
        Me.LinkOpenDocumentation.AutoSize = True
        Me.LinkOpenDocumentation.BackColor = System.Drawing.Color.White
        Me.LinkOpenDocumentation.ForeColor = System.Drawing.Color.White
        Me.LinkOpenDocumentation.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkOpenDocumentation.LinkColor = System.Drawing.Color.Black
        Me.LinkOpenDocumentation.Location = New System.Drawing.Point(10, 34)
        Me.LinkOpenDocumentation.Name = "LinkOpenDocumentation"
        Me.LinkOpenDocumentation.Size = New System.Drawing.Size(134, 16)
        Me.LinkOpenDocumentation.TabIndex = 8
        Me.LinkOpenDocumentation.TabStop = True
        Me.LinkOpenDocumentation.Text = "Open documentation"
        Me.LinkOpenDocumentation.VisitedLinkColor = System.Drawing.Color.Black
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 34)
        Me.Panel1.TabIndex = 0
        '
        'BxProgStudioStartpage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.PanelHeaderOfStartpage)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.White
        Me.Name = "BxProgStudioStartpage"
        Me.Size = New System.Drawing.Size(464, 815)
        Me.PanelHeaderOfStartpage.ResumeLayout(False)
        Me.PanelHeaderOfStartpage.PerformLayout()
        Me.PanelTechnicalProblems.ResumeLayout(False)
        Me.PanelTechnicalProblems.PerformLayout()
        Me.PanelJoinTheCommunity.ResumeLayout(False)
        Me.PanelJoinTheCommunity.PerformLayout()
        Me.PanelStayUpToDate.ResumeLayout(False)
        Me.PanelStayUpToDate.PerformLayout()
        Me.PanelRecentProjects.ResumeLayout(False)
        Me.PanelRecentProjects.PerformLayout()
        Me.PanelFirstSteps.ResumeLayout(False)
        Me.PanelFirstSteps.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Bridalio.Windows.Forms.BxHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents PanelFirstSteps As Bridalio.Windows.Forms.BxCaptionPanel
    Friend WithEvents Lbl_OpenExampleInfo As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents LabelOpenDocumentInfo As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents LinkOpenExampleProject As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkOpenDocumentation As System.Windows.Forms.LinkLabel
    Friend WithEvents PanelRecentProjects As Bridalio.Windows.Forms.BxCaptionPanel
    Friend WithEvents LinkOpenProject As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkNewProject As System.Windows.Forms.LinkLabel
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents PanelStayUpToDate As Bridalio.Windows.Forms.BxCaptionPanel
    Friend WithEvents Lbl_NewsInfo As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents LinkVisistBridalioNewsSide As System.Windows.Forms.LinkLabel
    Friend WithEvents PanelJoinTheCommunity As Bridalio.Windows.Forms.BxCaptionPanel
    Friend WithEvents Lbl_CommunityInfo As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents LinkVisitForum As System.Windows.Forms.LinkLabel
    Friend WithEvents LabelAsterics As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents PanelTechnicalProblems As Bridalio.Windows.Forms.BxCaptionPanel
    Friend WithEvents Lbl_ServiceInfo As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents LinkSendEmailToService As System.Windows.Forms.LinkLabel
    Friend WithEvents PanelHeaderOfStartpage As Bridalio.Windows.Forms.BxProductBackground

End Class
End Namespace
