Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DebuggerOptions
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
        Me.DebuggerIntervalInput = New System.Windows.Forms.NumericUpDown
        Me.EditAndContinueCheck = New Bridalio.Windows.Forms.BxCheckBox
        Me.UpdateXRamCheck = New Bridalio.Windows.Forms.BxCheckBox
        Me.UpdateRamCheck = New Bridalio.Windows.Forms.BxCheckBox
        Me.UpdateWatchlistsCheck = New Bridalio.Windows.Forms.BxCheckBox
        Me.UpdateEditorCheck = New Bridalio.Windows.Forms.BxCheckBox
        Me.UpdateMonitorCheck = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxLabel2 = New Bridalio.Windows.Forms.BxLabel
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
        Me.ShowLeadingZerosCheck = New Bridalio.Windows.Forms.BxCheckBox
        CType(Me.DebuggerIntervalInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NumericDebuggerInterval
        '
        Me.DebuggerIntervalInput.Location = New System.Drawing.Point(6, 16)
        Me.DebuggerIntervalInput.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.DebuggerIntervalInput.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.DebuggerIntervalInput.Name = "NumericDebuggerInterval"
        Me.DebuggerIntervalInput.Size = New System.Drawing.Size(120, 20)
        Me.DebuggerIntervalInput.TabIndex = 1
        Me.DebuggerIntervalInput.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'BxCheckBox4
        '
        Me.EditAndContinueCheck.AutoSize = True
        Me.EditAndContinueCheck.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.EditAndContinueCheck.Location = New System.Drawing.Point(6, 157)
        Me.EditAndContinueCheck.Name = "BxCheckBox4"
        Me.EditAndContinueCheck.Size = New System.Drawing.Size(198, 17)
        Me.EditAndContinueCheck.TabIndex = 8
        Me.EditAndContinueCheck.Text = "Enable ""Edit"" && ""Continue"" while debugging"
        Me.EditAndContinueCheck.TextStringID = 929
        Me.EditAndContinueCheck.UseMnemonic = False
        Me.EditAndContinueCheck.UseVisualStyleBackColor = True
        '
        'BxCheckBox3
        '
        Me.UpdateXRamCheck.AutoSize = True
        Me.UpdateXRamCheck.Location = New System.Drawing.Point(6, 134)
        Me.UpdateXRamCheck.Name = "BxCheckBox3"
        Me.UpdateXRamCheck.Size = New System.Drawing.Size(275, 17)
        Me.UpdateXRamCheck.TabIndex = 7
        Me.UpdateXRamCheck.Text = "Update memory display windows (XDATA/RAM-content)"
        Me.UpdateXRamCheck.TextStringID = 931
        Me.UpdateXRamCheck.UseMnemonic = False
        Me.UpdateXRamCheck.UseVisualStyleBackColor = True
        '
        'BxCheckBox2
        '
        Me.UpdateRamCheck.AutoSize = True
        Me.UpdateRamCheck.Location = New System.Drawing.Point(6, 111)
        Me.UpdateRamCheck.Name = "BxCheckBox2"
        Me.UpdateRamCheck.Size = New System.Drawing.Size(231, 17)
        Me.UpdateRamCheck.TabIndex = 6
        Me.UpdateRamCheck.Text = "Update registers in register window"
        Me.UpdateRamCheck.TextStringID = 1060
        Me.UpdateRamCheck.UseMnemonic = False
        Me.UpdateRamCheck.UseVisualStyleBackColor = True
        '
        'BxCheckBox1
        '
        Me.UpdateWatchlistsCheck.AutoSize = True
        Me.UpdateWatchlistsCheck.Location = New System.Drawing.Point(6, 88)
        Me.UpdateWatchlistsCheck.Name = "BxCheckBox1"
        Me.UpdateWatchlistsCheck.Size = New System.Drawing.Size(320, 17)
        Me.UpdateWatchlistsCheck.TabIndex = 5
        Me.UpdateWatchlistsCheck.Text = "Update watch variables in watch windows"
        Me.UpdateWatchlistsCheck.TextStringID = 1130
        Me.UpdateWatchlistsCheck.UseMnemonic = False
        Me.UpdateWatchlistsCheck.UseVisualStyleBackColor = True
        '
        'BxCheckEditAndContinue
        '
        Me.UpdateEditorCheck.AutoSize = True
        Me.UpdateEditorCheck.Location = New System.Drawing.Point(6, 65)
        Me.UpdateEditorCheck.Name = "BxCheckEditAndContinue"
        Me.UpdateEditorCheck.Size = New System.Drawing.Size(233, 17)
        Me.UpdateEditorCheck.TabIndex = 4
        Me.UpdateEditorCheck.Text = "Update editor lines of current program counter line"
        Me.UpdateEditorCheck.TextStringID = 1131
        Me.UpdateEditorCheck.UseMnemonic = False
        Me.UpdateEditorCheck.UseVisualStyleBackColor = True
        '
        'BxCheckUpdateMonitor
        '
        Me.UpdateMonitorCheck.AutoSize = True
        Me.UpdateMonitorCheck.Location = New System.Drawing.Point(6, 42)
        Me.UpdateMonitorCheck.Name = "BxCheckUpdateMonitor"
        Me.UpdateMonitorCheck.Size = New System.Drawing.Size(194, 17)
        Me.UpdateMonitorCheck.TabIndex = 3
        Me.UpdateMonitorCheck.Text = "Update the monitor when stepping"
        Me.UpdateMonitorCheck.TextStringID = 930
        Me.UpdateMonitorCheck.UseMnemonic = False
        Me.UpdateMonitorCheck.UseVisualStyleBackColor = True
        '
        'BxLabel2
        '
        Me.BxLabel2.AutoSize = True
        Me.BxLabel2.Location = New System.Drawing.Point(132, 18)
        Me.BxLabel2.Name = "BxLabel2"
        Me.BxLabel2.Size = New System.Drawing.Size(20, 13)
        Me.BxLabel2.SkipEvents = False
        Me.BxLabel2.TabIndex = 2
        Me.BxLabel2.Text = "ms"
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel1.Location = New System.Drawing.Point(3, 0)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(226, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 0
        Me.BxLabel1.Text = "Interval of updating debugging information"
        Me.BxLabel1.TextStringID = 890
        Me.BxLabel1.TextWithColon = True
        Me.BxLabel1.UseMnemonic = False
        '
        'ShowLeadingZerosCheckbox
        '
        Me.ShowLeadingZerosCheck.AutoSize = True
        Me.ShowLeadingZerosCheck.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ShowLeadingZerosCheck.Location = New System.Drawing.Point(6, 180)
        Me.ShowLeadingZerosCheck.Name = "ShowLeadingZerosCheckbox"
        Me.ShowLeadingZerosCheck.Size = New System.Drawing.Size(150, 17)
        Me.ShowLeadingZerosCheck.TabIndex = 9
        Me.ShowLeadingZerosCheck.Text = "Show leading Zeroes"
        Me.ShowLeadingZerosCheck.TextStringID = 1690
        Me.ShowLeadingZerosCheck.UseMnemonic = False
        Me.ShowLeadingZerosCheck.UseVisualStyleBackColor = True
        '
        'DebuggerOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ShowLeadingZerosCheck)
        Me.Controls.Add(Me.EditAndContinueCheck)
        Me.Controls.Add(Me.UpdateXRamCheck)
        Me.Controls.Add(Me.UpdateRamCheck)
        Me.Controls.Add(Me.UpdateWatchlistsCheck)
        Me.Controls.Add(Me.UpdateEditorCheck)
        Me.Controls.Add(Me.UpdateMonitorCheck)
        Me.Controls.Add(Me.BxLabel2)
        Me.Controls.Add(Me.DebuggerIntervalInput)
        Me.Controls.Add(Me.BxLabel1)
        Me.Name = "DebuggerOptions"
        Me.Size = New System.Drawing.Size(448, 217)
        CType(Me.DebuggerIntervalInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents DebuggerIntervalInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents BxLabel2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents UpdateMonitorCheck As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents UpdateEditorCheck As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents UpdateWatchlistsCheck As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents UpdateRamCheck As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents UpdateXRamCheck As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents EditAndContinueCheck As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents ShowLeadingZerosCheck As Bridalio.Windows.Forms.BxCheckBox
End Class
End Namespace
