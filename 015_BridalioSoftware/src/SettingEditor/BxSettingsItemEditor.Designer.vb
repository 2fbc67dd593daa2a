Imports Bridalio.Database

Namespace SettingEditor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxSettingsItemEditor
    Inherits Bridalio.Windows.Forms.DatabaseControls.DbDataEditor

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
        Me.TextBoxName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.PanelTypeEditor = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.ComboBoxKind = New System.Windows.Forms.ComboBox
        Me.ComboBoxType = New System.Windows.Forms.ComboBox
        Me.ListBoxProjects = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'TextBoxName
        '
        Me.TextBoxName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxName.Location = New System.Drawing.Point(3, 22)
        Me.TextBoxName.Name = "TextBoxName"
        Me.TextBoxName.Size = New System.Drawing.Size(324, 20)
        Me.TextBoxName.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Name der Einstellung:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 93)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Datentyp:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(231, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Projekte:"
        '
        'PanelTypeEditor
        '
        Me.PanelTypeEditor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelTypeEditor.Location = New System.Drawing.Point(3, 136)
        Me.PanelTypeEditor.Name = "PanelTypeEditor"
        Me.PanelTypeEditor.Size = New System.Drawing.Size(324, 111)
        Me.PanelTypeEditor.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Kategorie:"
        '
        'ComboBoxKind
        '
        Me.ComboBoxKind.DisplayMember = "Name"
        Me.ComboBoxKind.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxKind.FormattingEnabled = True
        Me.ComboBoxKind.Location = New System.Drawing.Point(3, 61)
        Me.ComboBoxKind.Name = "ComboBoxKind"
        Me.ComboBoxKind.Size = New System.Drawing.Size(225, 21)
        Me.ComboBoxKind.TabIndex = 9
        Me.ComboBoxKind.ValueMember = "id"
        '
        'ComboBoxType
        '
        Me.ComboBoxType.DisplayMember = "Name"
        Me.ComboBoxType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxType.FormattingEnabled = True
        Me.ComboBoxType.Location = New System.Drawing.Point(3, 109)
        Me.ComboBoxType.Name = "ComboBoxType"
        Me.ComboBoxType.Size = New System.Drawing.Size(225, 21)
        Me.ComboBoxType.TabIndex = 10
        Me.ComboBoxType.ValueMember = "id"
        '
        'ListBoxProjects
        '
        Me.ListBoxProjects.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBoxProjects.FormattingEnabled = True
        Me.ListBoxProjects.Location = New System.Drawing.Point(234, 61)
        Me.ListBoxProjects.Name = "ListBoxProjects"
        Me.ListBoxProjects.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBoxProjects.Size = New System.Drawing.Size(93, 69)
        Me.ListBoxProjects.TabIndex = 11
        '
        'BxSettingsItemEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ListBoxProjects)
        Me.Controls.Add(Me.ComboBoxType)
        Me.Controls.Add(Me.ComboBoxKind)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.PanelTypeEditor)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxName)
        Me.MinimumSize = New System.Drawing.Size(330, 250)
        Me.Name = "BxSettingsItemEditor"
        Me.Size = New System.Drawing.Size(330, 250)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PanelTypeEditor As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxKind As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxType As System.Windows.Forms.ComboBox
    Friend WithEvents ListBoxProjects As System.Windows.Forms.ListBox
End Class
End Namespace
