<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SnippetDebugLogView
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            DetachProgrammer()

            ' Clean up timers and handlers
            If mSearchTimer IsNot Nothing Then
                RemoveHandler mSearchTimer.Tick, AddressOf OnSearchTimerTick
                mSearchTimer.Dispose()
                mSearchTimer = Nothing
            End If

            If mEditMessageMenuItem IsNot Nothing Then
                RemoveHandler mEditMessageMenuItem.Click, AddressOf OnEditMessageClick
                mEditMessageMenuItem.Dispose()
                mEditMessageMenuItem = Nothing
            End If

            If cmLog IsNot Nothing Then
                RemoveHandler cmLog.Opening, AddressOf OnContextMenuOpening
                cmLog.Dispose()
            End If

            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvLog = New System.Windows.Forms.ListView()
        Me.colTime = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colCategory = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colMessage = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colAddress = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDataRead = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colExpected = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDbgVal1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDbgVal2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.pnlFilter = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.chkDebugMessage = New System.Windows.Forms.CheckBox()
        Me.chkDebugInfo = New System.Windows.Forms.CheckBox()
        Me.chkFailure = New System.Windows.Forms.CheckBox()
        Me.chkStatus = New System.Windows.Forms.CheckBox()
        Me.chkCustom = New System.Windows.Forms.CheckBox()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.btnSendCustom = New System.Windows.Forms.Button()
        Me.txtCustomMessage = New System.Windows.Forms.TextBox()
        Me.lblCustom = New System.Windows.Forms.Label()
        Me.cmLog = New System.Windows.Forms.ContextMenuStrip()
        Me.miCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.miCopyDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.miSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.miExportSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.colJob = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnlSearchTools = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.chkAutoScroll = New System.Windows.Forms.CheckBox()
        Me.btnPause = New System.Windows.Forms.Button()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.pnlTop.SuspendLayout()
        Me.pnlFilter.SuspendLayout()
        Me.pnlSearchTools.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvLog
        '
        Me.lvLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTime, Me.colCategory, Me.colJob, Me.colMessage, Me.colAddress, Me.colDataRead, Me.colExpected, Me.colDbgVal1, Me.colDbgVal2})
        Me.lvLog.ContextMenuStrip = Me.cmLog
        Me.lvLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvLog.Font = New System.Drawing.Font("Consolas", 8.25!)
        Me.lvLog.FullRowSelect = True
        Me.lvLog.GridLines = True
        Me.lvLog.HideSelection = False
        Me.lvLog.Location = New System.Drawing.Point(0, 76)
        Me.lvLog.Name = "lvLog"
        Me.lvLog.Size = New System.Drawing.Size(450, 205)
        Me.lvLog.TabIndex = 0
        Me.lvLog.UseCompatibleStateImageBehavior = False
        Me.lvLog.View = System.Windows.Forms.View.Details
        '
        'colTime
        '
        Me.colTime.Text = "Time"
        Me.colTime.Width = 80
        '
        'colCategory
        '
        Me.colCategory.Text = "Category"
        Me.colCategory.Width = 75
        '
        'colMessage
        '
        Me.colMessage.Text = "Message"
        Me.colMessage.Width = 120
        '
        'colAddress
        '
        Me.colAddress.Text = "Address"
        Me.colAddress.Width = 65
        '
        'colDataRead
        '
        Me.colDataRead.Text = "Data Read"
        Me.colDataRead.Width = 65
        '
        'colExpected
        '
        Me.colExpected.Text = "Expected"
        Me.colExpected.Width = 65
        '
        'colDbgVal1
        '
        Me.colDbgVal1.Text = "DbgVal1"
        Me.colDbgVal1.Width = 65
        '
        'colDbgVal2
        '
        Me.colDbgVal2.Text = "DbgVal2"
        Me.colDbgVal2.Width = 65
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.pnlSearchTools)
        Me.pnlTop.Controls.Add(Me.pnlFilter)
        Me.pnlTop.Controls.Add(Me.btnExport)
        Me.pnlTop.Controls.Add(Me.btnClear)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(450, 76)
        Me.pnlTop.TabIndex = 1
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExport.Font = New System.Drawing.Font("Segoe UI", 7.5!)
        Me.btnExport.Location = New System.Drawing.Point(393, 1)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(54, 22)
        Me.btnExport.TabIndex = 2
        Me.btnExport.Text = "Export"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClear.Font = New System.Drawing.Font("Segoe UI", 7.5!)
        Me.btnClear.Location = New System.Drawing.Point(339, 1)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(50, 22)
        Me.btnClear.TabIndex = 1
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'pnlFilter
        '
        Me.pnlFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFilter.Controls.Add(Me.lblFilter)
        Me.pnlFilter.Controls.Add(Me.chkDebugMessage)
        Me.pnlFilter.Controls.Add(Me.chkDebugInfo)
        Me.pnlFilter.Controls.Add(Me.chkFailure)
        Me.pnlFilter.Controls.Add(Me.chkStatus)
        Me.pnlFilter.Controls.Add(Me.chkCustom)
        Me.pnlFilter.Location = New System.Drawing.Point(0, 25)
        Me.pnlFilter.Name = "pnlFilter"
        Me.pnlFilter.Size = New System.Drawing.Size(450, 24)
        Me.pnlFilter.TabIndex = 3
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.Font = New System.Drawing.Font("Segoe UI", 7.5!)
        Me.lblFilter.Location = New System.Drawing.Point(0, 4)
        Me.lblFilter.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(35, 12)
        Me.lblFilter.TabIndex = 0
        Me.lblFilter.Text = "Filter:"
        '
        'chkDebugMessage
        '
        Me.chkDebugMessage.AutoSize = True
        Me.chkDebugMessage.Checked = True
        Me.chkDebugMessage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDebugMessage.Font = New System.Drawing.Font("Segoe UI", 7.5!)
        Me.chkDebugMessage.Location = New System.Drawing.Point(38, 3)
        Me.chkDebugMessage.Margin = New System.Windows.Forms.Padding(3, 3, 1, 0)
        Me.chkDebugMessage.Name = "chkDebugMessage"
        Me.chkDebugMessage.Size = New System.Drawing.Size(62, 16)
        Me.chkDebugMessage.TabIndex = 1
        Me.chkDebugMessage.Text = "Dbg Msg"
        Me.chkDebugMessage.UseVisualStyleBackColor = True
        '
        'chkDebugInfo
        '
        Me.chkDebugInfo.AutoSize = True
        Me.chkDebugInfo.Checked = True
        Me.chkDebugInfo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDebugInfo.Font = New System.Drawing.Font("Segoe UI", 7.5!)
        Me.chkDebugInfo.Location = New System.Drawing.Point(104, 3)
        Me.chkDebugInfo.Margin = New System.Windows.Forms.Padding(3, 3, 1, 0)
        Me.chkDebugInfo.Name = "chkDebugInfo"
        Me.chkDebugInfo.Size = New System.Drawing.Size(64, 16)
        Me.chkDebugInfo.TabIndex = 2
        Me.chkDebugInfo.Text = "Dbg Info"
        Me.chkDebugInfo.UseVisualStyleBackColor = True
        '
        'chkFailure
        '
        Me.chkFailure.AutoSize = True
        Me.chkFailure.Checked = True
        Me.chkFailure.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFailure.Font = New System.Drawing.Font("Segoe UI", 7.5!)
        Me.chkFailure.ForeColor = System.Drawing.Color.DarkRed
        Me.chkFailure.Location = New System.Drawing.Point(171, 3)
        Me.chkFailure.Margin = New System.Windows.Forms.Padding(3, 3, 1, 0)
        Me.chkFailure.Name = "chkFailure"
        Me.chkFailure.Size = New System.Drawing.Size(55, 16)
        Me.chkFailure.TabIndex = 3
        Me.chkFailure.Text = "Failure"
        Me.chkFailure.UseVisualStyleBackColor = True
        '
        'chkStatus
        '
        Me.chkStatus.AutoSize = True
        Me.chkStatus.Checked = True
        Me.chkStatus.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStatus.Font = New System.Drawing.Font("Segoe UI", 7.5!)
        Me.chkStatus.Location = New System.Drawing.Point(229, 3)
        Me.chkStatus.Margin = New System.Windows.Forms.Padding(3, 3, 1, 0)
        Me.chkStatus.Name = "chkStatus"
        Me.chkStatus.Size = New System.Drawing.Size(53, 16)
        Me.chkStatus.TabIndex = 4
        Me.chkStatus.Text = "Status"
        Me.chkStatus.UseVisualStyleBackColor = True
        '
        'chkCustom
        '
        Me.chkCustom.AutoSize = True
        Me.chkCustom.Checked = True
        Me.chkCustom.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCustom.Font = New System.Drawing.Font("Segoe UI", 7.5!)
        Me.chkCustom.Location = New System.Drawing.Point(285, 3)
        Me.chkCustom.Margin = New System.Windows.Forms.Padding(3, 3, 1, 0)
        Me.chkCustom.Name = "chkCustom"
        Me.chkCustom.Size = New System.Drawing.Size(58, 16)
        Me.chkCustom.TabIndex = 5
        Me.chkCustom.Text = "Custom"
        Me.chkCustom.UseVisualStyleBackColor = True
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnSendCustom)
        Me.pnlBottom.Controls.Add(Me.txtCustomMessage)
        Me.pnlBottom.Controls.Add(Me.lblCustom)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 281)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(450, 25)
        Me.pnlBottom.TabIndex = 2
        '
        'btnSendCustom
        '
        Me.btnSendCustom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSendCustom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSendCustom.Font = New System.Drawing.Font("Segoe UI", 7.5!)
        Me.btnSendCustom.Location = New System.Drawing.Point(405, 1)
        Me.btnSendCustom.Name = "btnSendCustom"
        Me.btnSendCustom.Size = New System.Drawing.Size(42, 22)
        Me.btnSendCustom.TabIndex = 2
        Me.btnSendCustom.Text = "Add"
        Me.btnSendCustom.UseVisualStyleBackColor = True
        '
        'txtCustomMessage
        '
        Me.txtCustomMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCustomMessage.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.txtCustomMessage.Location = New System.Drawing.Point(38, 2)
        Me.txtCustomMessage.Name = "txtCustomMessage"
        Me.txtCustomMessage.Size = New System.Drawing.Size(363, 22)
        Me.txtCustomMessage.TabIndex = 1
        '
        'lblCustom
        '
        Me.lblCustom.AutoSize = True
        Me.lblCustom.Font = New System.Drawing.Font("Segoe UI", 7.5!)
        Me.lblCustom.Location = New System.Drawing.Point(1, 6)
        Me.lblCustom.Name = "lblCustom"
        Me.lblCustom.Size = New System.Drawing.Size(33, 12)
        Me.lblCustom.TabIndex = 0
        Me.lblCustom.Text = "Note:"
        '
        'cmLog
        '
        Me.cmLog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miCopy, Me.miCopyDetails, Me.miSelectAll, Me.miExportSelected})
        Me.cmLog.Name = "cmLog"
        Me.cmLog.Size = New System.Drawing.Size(181, 92)
        '
        'miCopy
        '
        Me.miCopy.Name = "miCopy"
        Me.miCopy.Size = New System.Drawing.Size(180, 22)
        Me.miCopy.Text = "Copy"
        '
        'miCopyDetails
        '
        Me.miCopyDetails.Name = "miCopyDetails"
        Me.miCopyDetails.Size = New System.Drawing.Size(180, 22)
        Me.miCopyDetails.Text = "Copy Details"
        '
        'miSelectAll
        '
        Me.miSelectAll.Name = "miSelectAll"
        Me.miSelectAll.Size = New System.Drawing.Size(180, 22)
        Me.miSelectAll.Text = "Select All"
        '
        'miExportSelected
        '
        Me.miExportSelected.Name = "miExportSelected"
        Me.miExportSelected.Size = New System.Drawing.Size(180, 22)
        Me.miExportSelected.Text = "Export Selected..."
        '
        'colJob
        '
        Me.colJob.Text = "Job"
        Me.colJob.Width = 90
        '
        'pnlSearchTools
        '
        Me.pnlSearchTools.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSearchTools.Controls.Add(Me.lblSearch)
        Me.pnlSearchTools.Controls.Add(Me.txtSearch)
        Me.pnlSearchTools.Controls.Add(Me.chkAutoScroll)
        Me.pnlSearchTools.Controls.Add(Me.btnPause)
        Me.pnlSearchTools.Controls.Add(Me.lblCount)
        Me.pnlSearchTools.Location = New System.Drawing.Point(0, 49)
        Me.pnlSearchTools.Name = "pnlSearchTools"
        Me.pnlSearchTools.Size = New System.Drawing.Size(450, 24)
        Me.pnlSearchTools.TabIndex = 4
        '
        'lblSearch
        '
        Me.lblSearch.AutoSize = True
        Me.lblSearch.Font = New System.Drawing.Font("Segoe UI", 7.5!)
        Me.lblSearch.Location = New System.Drawing.Point(0, 4)
        Me.lblSearch.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(40, 12)
        Me.lblSearch.TabIndex = 0
        Me.lblSearch.Text = "Search:"
        '
        'txtSearch
        '
        Me.txtSearch.Font = New System.Drawing.Font("Segoe UI", 7.5!)
        Me.txtSearch.Location = New System.Drawing.Point(43, 1)
        Me.txtSearch.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(140, 21)
        Me.txtSearch.TabIndex = 1
        '
        'chkAutoScroll
        '
        Me.chkAutoScroll.AutoSize = True
        Me.chkAutoScroll.Checked = True
        Me.chkAutoScroll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoScroll.Font = New System.Drawing.Font("Segoe UI", 7.5!)
        Me.chkAutoScroll.Location = New System.Drawing.Point(189, 3)
        Me.chkAutoScroll.Margin = New System.Windows.Forms.Padding(3, 3, 1, 0)
        Me.chkAutoScroll.Name = "chkAutoScroll"
        Me.chkAutoScroll.Size = New System.Drawing.Size(75, 16)
        Me.chkAutoScroll.TabIndex = 2
        Me.chkAutoScroll.Text = "Auto-scroll"
        Me.chkAutoScroll.UseVisualStyleBackColor = True
        '
        'btnPause
        '
        Me.btnPause.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPause.Font = New System.Drawing.Font("Segoe UI", 7.5!)
        Me.btnPause.Location = New System.Drawing.Point(266, 1)
        Me.btnPause.Margin = New System.Windows.Forms.Padding(3, 1, 1, 0)
        Me.btnPause.Name = "btnPause"
        Me.btnPause.Size = New System.Drawing.Size(52, 22)
        Me.btnPause.TabIndex = 3
        Me.btnPause.Text = "Pause"
        Me.btnPause.UseVisualStyleBackColor = True
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Font = New System.Drawing.Font("Segoe UI", 7.5!)
        Me.lblCount.Location = New System.Drawing.Point(322, 4)
        Me.lblCount.Margin = New System.Windows.Forms.Padding(3, 4, 0, 0)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(58, 12)
        Me.lblCount.TabIndex = 4
        Me.lblCount.Text = "0 / 0 entries"
        '
        'SnippetDebugLogView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lvLog)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "SnippetDebugLogView"
        Me.Size = New System.Drawing.Size(450, 306)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlFilter.ResumeLayout(False)
        Me.pnlFilter.PerformLayout()
        Me.pnlSearchTools.ResumeLayout(False)
        Me.pnlSearchTools.PerformLayout()
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlBottom.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvLog As ListView
    Friend WithEvents colTime As ColumnHeader
    Friend WithEvents colCategory As ColumnHeader
    Friend WithEvents colMessage As ColumnHeader
    Friend WithEvents colAddress As ColumnHeader
    Friend WithEvents colDataRead As ColumnHeader
    Friend WithEvents colExpected As ColumnHeader
    Friend WithEvents colDbgVal1 As ColumnHeader
    Friend WithEvents colDbgVal2 As ColumnHeader
    Friend WithEvents pnlTop As Panel
    Friend WithEvents btnExport As Button
    Friend WithEvents btnClear As Button
    Friend WithEvents pnlFilter As FlowLayoutPanel
    Friend WithEvents lblFilter As Label
    Friend WithEvents chkDebugMessage As CheckBox
    Friend WithEvents chkDebugInfo As CheckBox
    Friend WithEvents chkFailure As CheckBox
    Friend WithEvents chkStatus As CheckBox
    Friend WithEvents chkCustom As CheckBox
    Friend WithEvents pnlBottom As Panel
    Friend WithEvents btnSendCustom As Button
    Friend WithEvents txtCustomMessage As TextBox
    Friend WithEvents lblCustom As Label
    Friend WithEvents cmLog As ContextMenuStrip
    Friend WithEvents miCopy As ToolStripMenuItem
    Friend WithEvents miCopyDetails As ToolStripMenuItem
    Friend WithEvents miSelectAll As ToolStripMenuItem
    Friend WithEvents miExportSelected As ToolStripMenuItem
    Friend WithEvents colJob As ColumnHeader
    Friend WithEvents pnlSearchTools As FlowLayoutPanel
    Friend WithEvents lblSearch As Label
    Friend WithEvents txtSearch As TextBox
    Friend WithEvents chkAutoScroll As CheckBox
    Friend WithEvents btnPause As Button
    Friend WithEvents lblCount As Label
End Class
