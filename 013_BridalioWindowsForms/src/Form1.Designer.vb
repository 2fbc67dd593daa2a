<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.SandDockManager1 = New TD.SandDock.SandDockManager
        Me.DockableWindow1 = New TD.SandDock.DockableWindow
        Me.DockContainer1 = New TD.SandDock.DockContainer
        Me.DockContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SandDockManager1
        '
        Me.SandDockManager1.DockSystemContainer = Me
        Me.SandDockManager1.OwnerForm = Me
        '
        'DockableWindow1
        '
        Me.DockableWindow1.Guid = New System.Guid("5931e21d-4adb-43f0-8110-8e3fdb359c1c")
        Me.DockableWindow1.Location = New System.Drawing.Point(4, 18)
        Me.DockableWindow1.Name = "DockableWindow1"
        Me.DockableWindow1.Size = New System.Drawing.Size(200, 222)
        Me.DockableWindow1.TabIndex = 0
        Me.DockableWindow1.Text = "DockableWindow1"
        '
        'DockContainer1
        '
        Me.DockContainer1.ContentSize = 200
        Me.DockContainer1.Controls.Add(Me.DockableWindow1)
        Me.DockContainer1.Dock = System.Windows.Forms.DockStyle.Right
        Dim splitLayoutSystem1 As TD.SandDock.SplitLayoutSystem = New TD.SandDock.SplitLayoutSystem(New System.Drawing.SizeF(250.0!, 400.0!), System.Windows.Forms.Orientation.Horizontal, New TD.SandDock.LayoutSystemBase() {New TD.SandDock.ControlLayoutSystem(New System.Drawing.SizeF(250.0!, 400.0!), New TD.SandDock.DockControl() {Me.DockableWindow1}, Me.DockableWindow1)})
        Me.DockContainer1.LayoutSystem = splitLayoutSystem1
        Me.DockContainer1.Location = New System.Drawing.Point(80, 0)
        Me.DockContainer1.Manager = Me.SandDockManager1
        Me.DockContainer1.Name = "DockContainer1"
        Me.DockContainer1.Size = New System.Drawing.Size(204, 264)
        Me.DockContainer1.TabIndex = 0
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 264)
        Me.Controls.Add(Me.DockContainer1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.DockContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SandDockManager1 As TD.SandDock.SandDockManager
    Friend WithEvents DockContainer1 As TD.SandDock.DockContainer
    Friend WithEvents DockableWindow1 As TD.SandDock.DockableWindow

End Class
