Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BreakpointList
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BreakpointList))
        Me.BreakpointToolBar = New TD.SandBar.ToolBar
        Me.columnDescription = New System.Windows.Forms.ColumnHeader
        Me.columnLine = New System.Windows.Forms.ColumnHeader
        Me.columnColumn = New System.Windows.Forms.ColumnHeader
        Me.columnLength = New System.Windows.Forms.ColumnHeader
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.BtnClearList = New TD.SandBar.ButtonItem
        Me.SuspendLayout()
        '
        'BreakpointToolBar
        '
        Me.BreakpointToolBar.Guid = New System.Guid("d7b08f52-18dd-4b75-adff-dbc4387bab89")
        Me.BreakpointToolBar.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnClearList})
        Me.BreakpointToolBar.Location = New System.Drawing.Point(0, 0)
        Me.BreakpointToolBar.Name = "BreakpointToolBar"
        Me.BreakpointToolBar.Renderer = New TD.SandBar.WhidbeyRenderer
        Me.BreakpointToolBar.Size = New System.Drawing.Size(150, 24)
        Me.BreakpointToolBar.TabIndex = 0
        Me.BreakpointToolBar.Text = "ToolBar1"
        '
        'columnDescription
        '
        Me.columnDescription.Text = "Description"
        Me.columnDescription.Width = 200
        '
        'columnLine
        '
        Me.columnLine.Text = "Line"
        '
        'columnColumn
        '
        Me.columnColumn.Text = "Column"
        '
        'columnLength
        '
        Me.columnLength.Text = "Length"
        '
        'ListView1
        '
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnDescription, Me.columnLine, Me.columnColumn, Me.columnLength})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Location = New System.Drawing.Point(0, 24)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(150, 126)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.TabIndex = 1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        '
        'BtnClearList
        '
        Me.BtnClearList.Image = My.Resources.Resources.clear_list_16x16
        '
        'BreakpointList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.BreakpointToolBar)
        Me.Name = "BreakpointList"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BreakpointToolBar As TD.SandBar.ToolBar
    Friend WithEvents BtnClearList As TD.SandBar.ButtonItem
    Friend WithEvents columnDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnLine As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnLength As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
End Namespace
