<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.Designer(GetType(BxSearchDialogLocationDesigner))> _
<ComponentModel.ToolboxItem(False)>
Partial Friend Class BxSearchDialogButtons
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.BtnReplaceAll = New Bridalio.Windows.Forms.BxButton()
        Me.BtnFindNext = New Bridalio.Windows.Forms.BxButton()
        Me.BtnBookmarkReplace = New Bridalio.Windows.Forms.BxButton()
        Me.SuspendLayout()
        '
        'BtnReplaceAll
        '
        Me.BtnReplaceAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnReplaceAll.Location = New System.Drawing.Point(172, 37)
        Me.BtnReplaceAll.Name = "BtnReplaceAll"
        Me.BtnReplaceAll.Size = New System.Drawing.Size(105, 23)
        Me.BtnReplaceAll.TabIndex = 2
        Me.BtnReplaceAll.Text = "Replace all"
        Me.BtnReplaceAll.TextStringID = 174
        Me.BtnReplaceAll.TextWithColon = False
        Me.BtnReplaceAll.UseVisualStyleBackColor = True
        '
        'BtnFindNext
        '
        Me.BtnFindNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnFindNext.Location = New System.Drawing.Point(61, 8)
        Me.BtnFindNext.Name = "BtnFindNext"
        Me.BtnFindNext.Size = New System.Drawing.Size(105, 23)
        Me.BtnFindNext.TabIndex = 1
        Me.BtnFindNext.Text = "Find Next"
        Me.BtnFindNext.TextStringID = 764
        Me.BtnFindNext.TextWithColon = False
        Me.BtnFindNext.UseVisualStyleBackColor = True
        '
        'BtnBookmarkReplace
        '
        Me.BtnBookmarkReplace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnBookmarkReplace.Location = New System.Drawing.Point(172, 8)
        Me.BtnBookmarkReplace.Name = "BtnBookmarkReplace"
        Me.BtnBookmarkReplace.Size = New System.Drawing.Size(105, 23)
        Me.BtnBookmarkReplace.TabIndex = 0
        Me.BtnBookmarkReplace.Text = "Replace"
        Me.BtnBookmarkReplace.TextStringID = 173
        Me.BtnBookmarkReplace.TextWithColon = False
        Me.BtnBookmarkReplace.UseVisualStyleBackColor = True
        '
        'BxSearchDialogButtons
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BtnReplaceAll)
        Me.Controls.Add(Me.BtnFindNext)
        Me.Controls.Add(Me.BtnBookmarkReplace)
        Me.Name = "BxSearchDialogButtons"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.Size = New System.Drawing.Size(285, 67)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents BtnBookmarkReplace As Bridalio.Windows.Forms.BxButton
    Private WithEvents BtnFindNext As Bridalio.Windows.Forms.BxButton
    Private WithEvents BtnReplaceAll As Bridalio.Windows.Forms.BxButton
End Class
