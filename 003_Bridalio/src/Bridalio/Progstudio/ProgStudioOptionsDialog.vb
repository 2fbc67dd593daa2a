Imports Bridalio.Localizer.StringProvider

Namespace Bridalio.Progstudio
Partial Public Class ProgStudioOptionsDialog
    Inherits Bridalio.Windows.Forms.BxForm
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

    Private Sub ProgStudioOptionsDialog_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Draws a dark line and a light line one pixel below it, as a separator under the
        ' splitter.
        e.Graphics.DrawLine(SystemPens.ControlDarkDark, Me.OptionsSplitter.Location.X, Me.OptionsSplitter.Bottom, Me.OptionsSplitter.Right, Me.OptionsSplitter.Bottom)
        e.Graphics.DrawLine(SystemPens.ControlLightLight, Me.OptionsSplitter.Location.X, Me.OptionsSplitter.Bottom + 1, Me.OptionsSplitter.Right, Me.OptionsSplitter.Bottom + 1)
    End Sub

    Private Delegate Sub NoArgsCallback()

    Private Delegate Sub AddNodeCallback(ByVal node As TreeNode)

    ''' <summary>
    ''' Set only after a complete, uncancelled load, so showing the dialog again does not rebuild
    ''' the tree.
    ''' </summary>
    Private Shadows m_initialized As Boolean

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        ' IsBusy guards against a second RunWorkerAsync while a load is running, which would
        ' throw.
        If Not Me.InitializeWorker.IsBusy AndAlso Not m_initialized = True Then
            ' The treeview is passed in so the worker can marshal node additions through its
            ' Invoke.
            Me.InitializeWorker.RunWorkerAsync(Me.CategoryTreeview)
        End If
    End Sub

    Private Sub InitializeWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles InitializeWorker.DoWork
        Dim treeview As TreeView = DirectCast(e.Argument, TreeView)

        'Projekte und Systemeinstellungen
        Dim pssaoTreenode As New TreeNode(Strings.Software.ProgStudio.Optionen.ProjectsAndSystems)
        Dim emTreenode As New TreeNode(Strings.Common.General)
        Dim bamTreenode As New TreeNode(Strings.Software.ProgStudio.Optionen.BuildAndRun)
        Dim boTreenode As New TreeNode(Strings.Windows.Output.Output)
        Dim dTreenode As New TreeNode(Strings.Disassembler.Disassembler)

        pssaoTreenode.Nodes.Add(emTreenode)
        pssaoTreenode.Nodes.Add(bamTreenode)
        pssaoTreenode.Nodes.Add(boTreenode)
        pssaoTreenode.Nodes.Add(dTreenode)

        pssaoTreenode.Tag = New ProjectsAndSystems

        ' The "General" child shares its parent's page object, so the recursive walks reach this
        ' page twice; its InitializeOptions and ApplyChangedOptions must tolerate being called
        ' twice.
        emTreenode.Tag = pssaoTreenode.Tag
        bamTreenode.Tag = New BuildAndRun
        boTreenode.Tag = New BuildOutputOptions
        dTreenode.Tag = New DisassemblerOptions


        ' Cancellation is only seen between groups, so groups already added stay in the tree after
        ' Cancel.
        If Me.InitializeWorker.CancellationPending Then Exit Sub
        ' Invoke is synchronous, so the group is attached and its pages initialized on the UI
        ' thread before the worker builds the next group.
        treeview.Invoke(New AddNodeCallback(AddressOf AddOptionNode), pssaoTreenode)

        'allgemeine Einstellungen
        Dim envTreenode As New TreeNode(Strings.Common.Environment)
        Dim genTreenode As New TreeNode(Strings.Common.General)
        Dim langTreenode As New TreeNode(Strings.Languages.Common.Language)
        Dim startTreenode As New TreeNode(Strings.Common.Start)
        Dim fontTreenode As New TreeNode(Strings.Options.FontsAndColors)
        Dim docsTreenode As New TreeNode(Strings.Common.Documents)

        envTreenode.Nodes.Add(genTreenode)
        envTreenode.Nodes.Add(langTreenode)
        envTreenode.Nodes.Add(startTreenode)
        envTreenode.Nodes.Add(fontTreenode)
        envTreenode.Nodes.Add(docsTreenode)

        envTreenode.Tag = New EnvironmentOptions

        genTreenode.Tag = envTreenode.Tag
        langTreenode.Tag = New InternationalOptions
        startTreenode.Tag = New StartOptions
        fontTreenode.Tag = New FontAndColorOptions
        docsTreenode.Tag = New DocumentOptions


        If Me.InitializeWorker.CancellationPending Then Exit Sub
        treeview.Invoke(New AddNodeCallback(AddressOf AddOptionNode), envTreenode)

        Dim dbgTreenode As New TreeNode(Strings.Debug.Debugger)
        Dim gdbgTreenode As New TreeNode(Strings.Common.General)

        dbgTreenode.Nodes.Add(gdbgTreenode)

        dbgTreenode.Tag = New DebuggerOptions

        gdbgTreenode.Tag = dbgTreenode.Tag

        If Me.InitializeWorker.CancellationPending Then Exit Sub
        treeview.Invoke(New AddNodeCallback(AddressOf AddOptionNode), dbgTreenode)

        Dim editTreenode As New TreeNode("Editor")
        Dim genEditTreenode As New TreeNode(Strings.Common.General)

        editTreenode.Nodes.Add(genEditTreenode)

        editTreenode.Tag = New TextEditorOptions

        genEditTreenode.Tag = editTreenode.Tag

        If Me.InitializeWorker.CancellationPending Then Exit Sub
        treeview.Invoke(New AddNodeCallback(AddressOf AddOptionNode), editTreenode)

        ' The C compiler's page (include folders, compiling in the background, profiling) and
        ' the linker's.
        Dim ccTreenode As New TreeNode("C-Compiler")
        Dim gccTreenode As New TreeNode(Strings.Common.General)
        Dim clTreenode As New TreeNode("Linker")

        ccTreenode.Nodes.Add(gccTreenode)
        ccTreenode.Nodes.Add(clTreenode)

        ccTreenode.Tag = New CCompilerOptions

        gccTreenode.Tag = ccTreenode.Tag
        clTreenode.Tag = New CLinkerOptions

        If Me.InitializeWorker.CancellationPending Then Exit Sub
        treeview.Invoke(New AddNodeCallback(AddressOf AddOptionNode), ccTreenode)


        Dim afTreeNode As New TreeNode(Strings.ISP.AtmelFlip)
        Dim gafTreeNode As New TreeNode(Strings.Common.General)
        Dim aafTreeNode As New TreeNode(Strings.Common.Action)
        Dim safTreeNode As New TreeNode(Strings.Security.Security)

        afTreeNode.Nodes.Add(gafTreeNode)
        afTreeNode.Nodes.Add(aafTreeNode)
        afTreeNode.Nodes.Add(safTreeNode)

        afTreeNode.Tag = New AtmelFlipGeneralOptions

        gafTreeNode.Tag = afTreeNode.Tag
        aafTreeNode.Tag = New AtmelFlipActionOptions
        safTreeNode.Tag = New AtmelFlipSecurityOptions
        ' The general page's "set up the ISP board" link presets the action and security pages.
        AddHandler DirectCast(afTreeNode.Tag, AtmelFlipGeneralOptions).SetupBridalioISPBoardClicked,
            Sub(sender2, e2)
                DirectCast(aafTreeNode.Tag, AtmelFlipActionOptions).SetupBridalioISPBoard()
                DirectCast(safTreeNode.Tag, AtmelFlipSecurityOptions).SetupBridalioISPBoard()
            End Sub

        ' A cancel from here on adds no programmer node at all, because the parent is attached
        ' only after all three adapters.
        If Me.InitializeWorker.CancellationPending Then Exit Sub

        ' This parent has no Tag, so selecting it leaves the previous page in the panel.
        Dim parentTreeNode As New TreeNode("Programmer")
        parentTreeNode.Nodes.Add(afTreeNode)

        Dim cbTreeNode As New TreeNode(Strings.ISP.CypressBridge)
        cbTreeNode.Tag = New CypressBridgeOptions
        If Me.InitializeWorker.CancellationPending Then Exit Sub
        parentTreeNode.Nodes.Add(cbTreeNode)


        Dim sbTreeNode As New TreeNode(Strings.ISP.SilabsBrigde)
        sbTreeNode.Tag = New SilabsBrigdeOptions
        If Me.InitializeWorker.CancellationPending Then Exit Sub
        parentTreeNode.Nodes.Add(sbTreeNode)

        treeview.Invoke(New AddNodeCallback(AddressOf AddOptionNode), parentTreeNode)

    End Sub

    Private Sub AddOptionNode(ByVal node As TreeNode)
        Me.CategoryTreeview.Nodes.Add(node)
        InitializeOptions(node)
    End Sub

    Private Shared Sub InitializeOptions(ByVal node As TreeNode)
        Dim op As IOptionsPage = TryCast(node.Tag, IOptionsPage)
        If Not op Is Nothing Then
            op.InitializeOptions()
        End If
        For Each n As TreeNode In node.Nodes
            InitializeOptions(n)
        Next
    End Sub

    Private Sub SetLoadStatus()
        Me.CategoryTreeview.Enabled = True
    End Sub

    Private Sub CategoryTreeview_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles CategoryTreeview.AfterSelect
        If Not e.Node Is Nothing AndAlso Not e.Node.Tag Is Nothing Then
            ' Every non-empty Tag must be a Control, or this cast throws.
            Dim c As Control = DirectCast(e.Node.Tag, Control)
            With Me.OptionPanel
                ' Reselecting a page already shown, such as a parent and its "General" child,
                ' keeps it without clearing and re-adding.
                If Not Me.OptionPanel.Controls.Contains(c) Then
                    ' Clear only detaches the previous page, so edits made on it survive switching
                    ' categories and are applied on OK.
                    .Controls.Clear()
                    .Controls.Add(c)
                End If
            End With
        End If
    End Sub

    Private Sub InitializeWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles InitializeWorker.RunWorkerCompleted
        ' After a cancel, OK stays disabled and m_initialized stays False.
        If e.Cancelled OrElse Me.InitializeWorker.CancellationPending Then Exit Sub
        If Not e.Error Is Nothing Then Throw New InvalidOperationException
        Me.CategoryTreeview.Enabled = True
        ' OK is disabled in the designer until here, so changes are applied only to a fully built
        ' tree.
        Me.OKButton.Enabled = True
        m_initialized = True
        ' Selecting the first node raises AfterSelect, which shows its page.
        If Me.CategoryTreeview.Nodes.Count > 0 Then Me.CategoryTreeview.SelectedNode = Me.CategoryTreeview.Nodes(0)
    End Sub

    Private Sub ApplyChangedOptions(ByVal nodecoll As TreeNodeCollection)
        For Each n As TreeNode In nodecoll
            Dim op As IOptionsPage = TryCast(n.Tag, IOptionsPage)
            If Not op Is Nothing Then
                op.ApplyChangedOptions()
            End If
            If n.Nodes.Count > 0 Then
                ApplyChangedOptions(n.Nodes)
            End If
        Next
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ApplyChangedOptions(CategoryTreeview.Nodes)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub


    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        If Me.InitializeWorker.IsBusy Then
            ' CancelAsync only raises CancellationPending; DoWork stops at its next check.
            Me.InitializeWorker.CancelAsync()
        End If
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
