Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxCompileSystemOptions
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxCompileSystemOptions))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.BxComboBox1 = New Bridalio.Windows.Forms.BxComboBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "ecu_64.gif")
        Me.ImageList1.Images.SetKeyName(1, "pcgoodies.png")
        Me.ImageList1.Images.SetKeyName(2, "Bridalio_logo.gif")
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Location = New System.Drawing.Point(14, 11)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(206, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 1
        Me.BxLabel1.Text = "Not implemented yet (labeltext)"
        Me.BxLabel1.TextStringID = 1601
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BxComboBox1)
        Me.Panel1.Controls.Add(Me.BxLabel1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(415, 72)
        Me.Panel1.TabIndex = 2
        '
        'BxComboBox1
        '
        Me.BxComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BxComboBox1.FormattingEnabled = True
        Me.BxComboBox1.Items.AddRange(New Object() {"Bridalio ASM51 Toolchain", "SDCC", "Keil"})
        Me.BxComboBox1.Location = New System.Drawing.Point(17, 30)
        Me.BxComboBox1.Name = "BxComboBox1"
        Me.BxComboBox1.Size = New System.Drawing.Size(203, 21)
        Me.BxComboBox1.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 72)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(415, 270)
        Me.Panel2.TabIndex = 3
        '
        'BxCompileSystemOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "BxCompileSystemOptions"
        Me.Size = New System.Drawing.Size(415, 342)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BxComboBox1 As Bridalio.Windows.Forms.BxComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel

End Class
End Namespace
