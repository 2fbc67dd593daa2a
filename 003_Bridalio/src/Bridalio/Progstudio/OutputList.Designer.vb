Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutputList
    Inherits System.Windows.Forms.UserControl

    'UserControl1 überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.ToolBar1 = New TD.SandBar.ToolBar
        Me.ClearBtn = New Bridalio.Windows.Forms.BxSandbarButtonItem
        Me.CopyBtn = New Bridalio.Windows.Forms.BxSandbarButtonItem
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.Font = New System.Drawing.Font(My.Resources.Strings.FONT_NAME_LOGFILE, 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox1.HorizontalScrollbar = True
        Me.ListBox1.ItemHeight = 14
        Me.ListBox1.Location = New System.Drawing.Point(0, 24)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBox1.Size = New System.Drawing.Size(170, 134)
        Me.ListBox1.TabIndex = 1
        '
        'ToolBar1
        '
        Me.ToolBar1.Guid = New System.Guid("5a7e1b00-f82e-4159-8493-0276d250239f")
        Me.ToolBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.ClearBtn, Me.CopyBtn})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Size = New System.Drawing.Size(170, 24)
        Me.ToolBar1.TabIndex = 3
        Me.ToolBar1.Text = "ToolBar1"
        '
        'ClearBtn
        '
        Me.ClearBtn.ExtraText = ""
        Me.ClearBtn.Image = My.Resources.Resources.clear_list_16x161
        Me.ClearBtn.TooltipStringID = 956
        Me.ClearBtn.ToolTipText = "Ausgabefenster löschen"
        '
        'CopyBtn
        '
        Me.CopyBtn.ExtraText = ""
        Me.CopyBtn.Image = My.Resources.Resources.copy_16x16_32
        Me.CopyBtn.TooltipStringID = 84
        Me.CopyBtn.ToolTipText = "Text kopieren"
        '
        'OutputList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Name = "OutputList"
        Me.Size = New System.Drawing.Size(170, 158)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ToolBar1 As TD.SandBar.ToolBar
    Friend WithEvents ClearBtn As Bridalio.Windows.Forms.BxSandbarButtonItem
    Friend WithEvents CopyBtn As Bridalio.Windows.Forms.BxSandbarButtonItem
End Class
End Namespace
