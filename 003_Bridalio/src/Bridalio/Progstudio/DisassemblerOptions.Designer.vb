Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DisassemblerOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DisassemblerOptions))
        Me.PathToD52TextBox = New System.Windows.Forms.TextBox
        Me.BrowseForD52Button = New System.Windows.Forms.Button
        Me.DownloadD52LinkLabel = New System.Windows.Forms.LinkLabel
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
        Me.BxLabel3 = New Bridalio.Windows.Forms.BxLabel
        Me.BxLabel2 = New Bridalio.Windows.Forms.BxLabel
        Me.SuspendLayout()
        '
        'PathToD52TextBox
        '
        Me.PathToD52TextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PathToD52TextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.PathToD52TextBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.PathToD52TextBox.Location = New System.Drawing.Point(6, 19)
        Me.PathToD52TextBox.Name = "PathToD52TextBox"
        Me.PathToD52TextBox.Size = New System.Drawing.Size(392, 20)
        Me.PathToD52TextBox.TabIndex = 5
        '
        'BrowseForD52Button
        '
        Me.BrowseForD52Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BrowseForD52Button.Location = New System.Drawing.Point(404, 18)
        Me.BrowseForD52Button.Name = "BrowseForD52Button"
        Me.BrowseForD52Button.Size = New System.Drawing.Size(41, 20)
        Me.BrowseForD52Button.TabIndex = 7
        Me.BrowseForD52Button.Text = "…"
        Me.BrowseForD52Button.UseVisualStyleBackColor = True
        '
        'DownloadD52LinkLabel
        '
        Me.DownloadD52LinkLabel.AutoSize = True
        Me.DownloadD52LinkLabel.LinkColor = System.Drawing.Color.DodgerBlue
        Me.DownloadD52LinkLabel.Location = New System.Drawing.Point(3, 169)
        Me.DownloadD52LinkLabel.Name = "DownloadD52LinkLabel"
        Me.DownloadD52LinkLabel.Size = New System.Drawing.Size(241, 13)
        Me.DownloadD52LinkLabel.TabIndex = 8
        Me.DownloadD52LinkLabel.TabStop = True
        Me.DownloadD52LinkLabel.Text = "http://www.8052.com/tech02.phtml"
        Me.DownloadD52LinkLabel.VisitedLinkColor = System.Drawing.Color.DodgerBlue
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Location = New System.Drawing.Point(3, 1)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(173, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 11
        Me.BxLabel1.Text = "Path to Disassembler (d52.exe)"
        Me.BxLabel1.TextStringID = 1385
        Me.BxLabel1.TextWithColon = True
        '
        'BxLabel3
        '
        Me.BxLabel3.AutoSize = True
        Me.BxLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel3.Location = New System.Drawing.Point(3, 42)
        Me.BxLabel3.Name = "BxLabel3"
        Me.BxLabel3.Size = New System.Drawing.Size(92, 13)
        Me.BxLabel3.SkipEvents = False
        Me.BxLabel3.TabIndex = 10
        Me.BxLabel3.Text = "D52 Disassembler"
        Me.BxLabel3.TextStringID = 256
        Me.BxLabel3.TextWithColon = True
        '
        'BxLabel2
        '
        Me.BxLabel2.Location = New System.Drawing.Point(3, 62)
        Me.BxLabel2.Name = "BxLabel2"
        Me.BxLabel2.Size = New System.Drawing.Size(442, 104)
        Me.BxLabel2.SkipEvents = False
        Me.BxLabel2.TabIndex = 9
        Me.BxLabel2.Text = resources.GetString("BxLabel2.Text")
        Me.BxLabel2.TextStringID = 1486
        '
        'DisassemblerOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BxLabel1)
        Me.Controls.Add(Me.BxLabel3)
        Me.Controls.Add(Me.BxLabel2)
        Me.Controls.Add(Me.DownloadD52LinkLabel)
        Me.Controls.Add(Me.BrowseForD52Button)
        Me.Controls.Add(Me.PathToD52TextBox)
        Me.Name = "DisassemblerOptions"
        Me.Size = New System.Drawing.Size(448, 235)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PathToD52TextBox As System.Windows.Forms.TextBox
    Friend WithEvents BrowseForD52Button As System.Windows.Forms.Button
    Friend WithEvents DownloadD52LinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents BxLabel2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel3 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel

End Class
End Namespace
