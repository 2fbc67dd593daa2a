Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ErrorList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ErrorList))
        Me.ErrorListToolbar = New TD.SandBar.ToolBar
        Me.BtnErrors = New TD.SandBar.ButtonItem
        Me.BtnWarning = New TD.SandBar.ButtonItem
        Me.BtnMessages = New TD.SandBar.ButtonItem
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColIcon = New System.Windows.Forms.ColumnHeader
        Me.ColNumber = New System.Windows.Forms.ColumnHeader
        Me.ColDescription = New System.Windows.Forms.ColumnHeader
        Me.ColFile = New System.Windows.Forms.ColumnHeader
        Me.ColLine = New System.Windows.Forms.ColumnHeader
        Me.ColCharacter = New System.Windows.Forms.ColumnHeader
        Me.ColSystem = New System.Windows.Forms.ColumnHeader
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyButton = New Bridalio.Windows.Forms.BxToolStripMenuItem
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SelectAllButton = New Bridalio.Windows.Forms.BxToolStripMenuItem
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorListToolbar
        '
        Me.ErrorListToolbar.Guid = New System.Guid("07f43d16-4c77-4067-8d97-6188d02a8e76")
        Me.ErrorListToolbar.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnErrors, Me.BtnWarning, Me.BtnMessages})
        Me.ErrorListToolbar.Location = New System.Drawing.Point(0, 0)
        Me.ErrorListToolbar.Name = "ErrorListToolbar"
        Me.ErrorListToolbar.Renderer = New TD.SandBar.WhidbeyRenderer
        Me.ErrorListToolbar.Size = New System.Drawing.Size(763, 24)
        Me.ErrorListToolbar.TabIndex = 0
        Me.ErrorListToolbar.Text = "Toolbar"
        '
        'BtnErrors
        '
        Me.BtnErrors.Checked = True
        Me.BtnErrors.Image = Global.My.Resources.Resources.error_icon_16x16
        Me.BtnErrors.Text = "x Errors"
        '
        'BtnWarning
        '
        Me.BtnWarning.Checked = True
        Me.BtnWarning.Image = Global.My.Resources.Resources.warning_16x16
        Me.BtnWarning.Text = "x Warnings"
        '
        'BtnMessages
        '
        Me.BtnMessages.Checked = True
        Me.BtnMessages.Image = Global.My.Resources.Resources.about_16x16
        Me.BtnMessages.Text = "x Messages"
        '
        'ListView1
        '
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColIcon, Me.ColNumber, Me.ColDescription, Me.ColFile, Me.ColLine, Me.ColCharacter, Me.ColSystem})
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(0, 24)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(763, 126)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.TabIndex = 1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColIcon
        '
        Me.ColIcon.Text = ""
        Me.ColIcon.Width = 20
        '
        'ColNumber
        '
        Me.ColNumber.Text = ""
        Me.ColNumber.Width = 20
        '
        'ColDescription
        '
        Me.ColDescription.Text = "Description"
        Me.ColDescription.Width = 200
        '
        'ColFile
        '
        Me.ColFile.Text = "File"
        Me.ColFile.Width = 100
        '
        'ColLine
        '
        Me.ColLine.Text = "Line"
        '
        'ColCharacter
        '
        Me.ColCharacter.Text = "Character"
        '
        'ColSystem
        '
        Me.ColSystem.Text = "System"
        Me.ColSystem.Width = 150
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyButton, Me.SelectAllButton})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(203, 70)
        '
        'CopyButton
        '
        Me.CopyButton.Image = Global.My.Resources.Resources.copy
        Me.CopyButton.Name = "CopyButton"
        Me.CopyButton.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyButton.Size = New System.Drawing.Size(202, 22)
        Me.CopyButton.Text = "Copy"
        Me.CopyButton.TextStringID = 84
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "error.gif")
        Me.ImageList1.Images.SetKeyName(2, "hinweis.gif")
        Me.ImageList1.Images.SetKeyName(3, "warning.gif")
        '
        'SelectAllButton
        '
        Me.SelectAllButton.Name = "SelectAllButton"
        Me.SelectAllButton.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.SelectAllButton.Size = New System.Drawing.Size(202, 22)
        Me.SelectAllButton.Text = "Select All"
        Me.SelectAllButton.TextStringID = 187
        '
        'ErrorListe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.ErrorListToolbar)
        Me.Name = "ErrorListe"
        Me.Size = New System.Drawing.Size(763, 150)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ColLine As System.Windows.Forms.ColumnHeader
    Private WithEvents ListView1 As System.Windows.Forms.ListView
    Private WithEvents ErrorListToolbar As TD.SandBar.ToolBar
    Private WithEvents BtnErrors As TD.SandBar.ButtonItem
    Private WithEvents BtnWarning As TD.SandBar.ButtonItem
    Private WithEvents BtnMessages As TD.SandBar.ButtonItem
    Private WithEvents ColIcon As System.Windows.Forms.ColumnHeader
    Private WithEvents ColNumber As System.Windows.Forms.ColumnHeader
    Private WithEvents ColDescription As System.Windows.Forms.ColumnHeader
    Private WithEvents ColFile As System.Windows.Forms.ColumnHeader
    Private WithEvents ColCharacter As System.Windows.Forms.ColumnHeader
    Private WithEvents ImageList1 As System.Windows.Forms.ImageList
    Private WithEvents ColSystem As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents SelectAllButton As Bridalio.Windows.Forms.BxToolStripMenuItem
End Class
End Namespace
