Namespace Bridalio.Progstudio
Partial Class BxMnemonicsViewer
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        Try
            MyBase.Dispose(disposing)
        Catch ex As Exception
        End Try
    End Sub

    'Wird vom Windows-Formular-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows-Formular-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows-Formular-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup3 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup4 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup5 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("", System.Windows.Forms.HorizontalAlignment.Left)
        Me.toolBar = New TD.SandBar.ToolBar
        Me.buttonGrouping = New TD.SandBar.ButtonItem
        Me.splitContainer = New System.Windows.Forms.SplitContainer
        Me.listView = New System.Windows.Forms.ListView
        Me.columnHexcode = New System.Windows.Forms.ColumnHeader
        Me.columnInstruction = New System.Windows.Forms.ColumnHeader
        Me.columnBytes = New System.Windows.Forms.ColumnHeader
        Me.columnCycles = New System.Windows.Forms.ColumnHeader
        Me._descriptionBox = New System.Windows.Forms.RichTextBox
        Me.splitContainer.Panel1.SuspendLayout()
        Me.splitContainer.Panel2.SuspendLayout()
        Me.splitContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'toolBar
        '
        Me.toolBar.Guid = New System.Guid("8c05c64c-dd02-4784-9ea4-c26fc878b049")
        Me.toolBar.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.buttonGrouping})
        Me.toolBar.Location = New System.Drawing.Point(0, 0)
        Me.toolBar.Name = "toolBarMath"
        Me.toolBar.Size = New System.Drawing.Size(278, 24)
        Me.toolBar.TabIndex = 0
        Me.toolBar.Text = "ToolBar1"
        '
        'buttonGrouping
        '
        Me.buttonGrouping.Image = My.Resources.Resources.text_padding_top
        '
        'splitContainer
        '
        Me.splitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitContainer.Location = New System.Drawing.Point(0, 24)
        Me.splitContainer.Name = "splitContainer1"
        Me.splitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitContainer.Panel1
        '
        Me.splitContainer.Panel1.Controls.Add(Me.listView)
        '
        'splitContainer.Panel2
        '
        Me.splitContainer.Panel2.Controls.Add(Me._descriptionBox)
        Me.splitContainer.Size = New System.Drawing.Size(278, 380)
        Me.splitContainer.SplitterDistance = 206
        Me.splitContainer.TabIndex = 1
        '
        'listView
        '
        Me.listView.AllowColumnReorder = True
        Me.listView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.listView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHexcode, Me.columnInstruction, Me.columnBytes, Me.columnCycles})
        Me.listView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listView.FullRowSelect = True
        ListViewGroup1.Header = ""
        ListViewGroup1.Name = "groupBranchProgram"
        ListViewGroup2.Header = ""
        ListViewGroup2.Name = "groupLogicalInstructions"
        ListViewGroup3.Header = ""
        ListViewGroup3.Name = "groupArithmeticInstructions"
        ListViewGroup4.Header = ""
        ListViewGroup4.Name = "groupBitOperations"
        ListViewGroup5.Header = ""
        ListViewGroup5.Name = "groupDataTransfer"
        Me.listView.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1, ListViewGroup2, ListViewGroup3, ListViewGroup4, ListViewGroup5})
        Me.listView.Location = New System.Drawing.Point(0, 0)
        Me.listView.Name = "listView"
        Me.listView.Size = New System.Drawing.Size(278, 206)
        Me.listView.TabIndex = 0
        Me.listView.UseCompatibleStateImageBehavior = False
        Me.listView.View = System.Windows.Forms.View.Details
        '
        'columnHexcode
        '
        Me.columnHexcode.Text = ""
        '
        'columnInstruction
        '
        Me.columnInstruction.Text = ""
        '
        'columnBytes
        '
        Me.columnBytes.Text = ""
        '
        'columnCycles
        '
        Me.columnCycles.Text = ""
        '
        '_descriptionBox
        '
        Me._descriptionBox.BackColor = System.Drawing.SystemColors.Window
        Me._descriptionBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._descriptionBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me._descriptionBox.Location = New System.Drawing.Point(0, 0)
        Me._descriptionBox.Name = "richTextBoxDetail"
        Me._descriptionBox.ReadOnly = True
        Me._descriptionBox.Size = New System.Drawing.Size(278, 170)
        Me._descriptionBox.TabIndex = 0
        Me._descriptionBox.Text = ""
        '
        'BxMnemonicsViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.splitContainer)
        Me.Controls.Add(Me.toolBar)
        Me.Name = "BxMnemonicsViewer"
        Me.Size = New System.Drawing.Size(278, 404)
        Me.splitContainer.Panel1.ResumeLayout(False)
        Me.splitContainer.Panel2.ResumeLayout(False)
        Me.splitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents listView As System.Windows.Forms.ListView
    Friend _descriptionBox As System.Windows.Forms.RichTextBox
    Private toolBar As TD.SandBar.ToolBar
    Private WithEvents buttonGrouping As TD.SandBar.ButtonItem
    Private splitContainer As System.Windows.Forms.SplitContainer
    Private columnCycles As System.Windows.Forms.ColumnHeader
    Private columnBytes As System.Windows.Forms.ColumnHeader
    Private columnInstruction As System.Windows.Forms.ColumnHeader
    Private columnHexcode As System.Windows.Forms.ColumnHeader
End Class
End Namespace
