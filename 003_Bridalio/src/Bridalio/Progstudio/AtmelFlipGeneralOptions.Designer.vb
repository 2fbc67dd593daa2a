Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AtmelFlipGeneralOptions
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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.BxCheckOneClickISP = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxLinkLabel1 = New Bridalio.Windows.Forms.BxLinkLabel
        Me.InterfaceGroupBox = New Bridalio.Windows.Forms.BxGroupBox
        Me.RS232RadioButton = New Bridalio.Windows.Forms.BxRadioButton
        Me.USBRadioButton = New Bridalio.Windows.Forms.BxRadioButton
        Me.PanelV24Settings = New System.Windows.Forms.Panel
        Me.BxLabel5 = New Bridalio.Windows.Forms.BxLabel
        Me.BxLabel3 = New Bridalio.Windows.Forms.BxLabel
        Me.ComboV24Port = New System.Windows.Forms.ComboBox
        Me.ComboV24Speed = New System.Windows.Forms.ComboBox
        Me.BxLabel4 = New Bridalio.Windows.Forms.BxLabel
        Me.BxGroupBox1 = New Bridalio.Windows.Forms.BxGroupBox
        Me.ComboMicrocontroller = New System.Windows.Forms.ComboBox
        Me.Panel1.SuspendLayout()
        Me.InterfaceGroupBox.SuspendLayout()
        Me.PanelV24Settings.SuspendLayout()
        Me.BxGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BxCheckOneClickISP)
        Me.Panel1.Controls.Add(Me.BxLinkLabel1)
        Me.Panel1.Location = New System.Drawing.Point(0, 303)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(448, 63)
        Me.Panel1.TabIndex = 18
        '
        'BxCheckOneClickISP
        '
        Me.BxCheckOneClickISP.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.BxCheckOneClickISP.Location = New System.Drawing.Point(15, 3)
        Me.BxCheckOneClickISP.Name = "BxCheckOneClickISP"
        Me.BxCheckOneClickISP.Size = New System.Drawing.Size(392, 35)
        Me.BxCheckOneClickISP.TabIndex = 8
        Me.BxCheckOneClickISP.Text = "One click I&SP"
        Me.BxCheckOneClickISP.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.BxCheckOneClickISP.TextStringID = 1098
        Me.BxCheckOneClickISP.UseVisualStyleBackColor = True
        '
        'BxLinkLabel1
        '
        Me.BxLinkLabel1.AutoSize = True
        Me.BxLinkLabel1.LinkColor = System.Drawing.Color.DodgerBlue
        Me.BxLinkLabel1.Location = New System.Drawing.Point(12, 41)
        Me.BxLinkLabel1.Name = "BxLinkLabel1"
        Me.BxLinkLabel1.Size = New System.Drawing.Size(316, 13)
        Me.BxLinkLabel1.TabIndex = 11
        Me.BxLinkLabel1.TabStop = True
        Me.BxLinkLabel1.Text = "Bridalio ISP board -- setup for high speed (115200 Baud)"
        Me.BxLinkLabel1.TextStringID = 1272
        Me.BxLinkLabel1.TextWithColon = False
        Me.BxLinkLabel1.VisitedLinkColor = System.Drawing.Color.DodgerBlue
        '
        'InterfaceGroupBox
        '
        Me.InterfaceGroupBox.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Int32), CType(CType(128, Byte), Int32), CType(CType(128, Byte), Int32))
        Me.InterfaceGroupBox.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Int32), CType(CType(255, Byte), Int32), CType(CType(255, Byte), Int32))
        Me.InterfaceGroupBox.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Flat
        Me.InterfaceGroupBox.Controls.Add(Me.RS232RadioButton)
        Me.InterfaceGroupBox.Controls.Add(Me.USBRadioButton)
        Me.InterfaceGroupBox.Controls.Add(Me.PanelV24Settings)
        Me.InterfaceGroupBox.Location = New System.Drawing.Point(3, 84)
        Me.InterfaceGroupBox.Name = "InterfaceGroupBox"
        Me.InterfaceGroupBox.Size = New System.Drawing.Size(442, 216)
        Me.InterfaceGroupBox.TabIndex = 17
        Me.InterfaceGroupBox.TabStop = False
        Me.InterfaceGroupBox.Text = "Interface"
        Me.InterfaceGroupBox.TextStringID = 904
        Me.InterfaceGroupBox.TextWithColon = False
        '
        'RS232RadioButton
        '
        Me.RS232RadioButton.Appearance = System.Windows.Forms.Appearance.Button
        Me.RS232RadioButton.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RS232RadioButton.Image = My.Resources.Resources.rs232
        Me.RS232RadioButton.Location = New System.Drawing.Point(188, 19)
        Me.RS232RadioButton.Name = "RS232RadioButton"
        Me.RS232RadioButton.Size = New System.Drawing.Size(172, 71)
        Me.RS232RadioButton.TabIndex = 15
        Me.RS232RadioButton.Tag = ""
        Me.RS232RadioButton.Text = "RS232"
        Me.RS232RadioButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.RS232RadioButton.TextStringID = 917
        Me.RS232RadioButton.TextWithColon = False
        Me.RS232RadioButton.UseVisualStyleBackColor = True
        '
        'USBRadioButton
        '
        Me.USBRadioButton.Appearance = System.Windows.Forms.Appearance.Button
        Me.USBRadioButton.Checked = True
        Me.USBRadioButton.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.USBRadioButton.Image = My.Resources.Resources.usb1
        Me.USBRadioButton.Location = New System.Drawing.Point(6, 19)
        Me.USBRadioButton.Name = "USBRadioButton"
        Me.USBRadioButton.Size = New System.Drawing.Size(172, 71)
        Me.USBRadioButton.TabIndex = 14
        Me.USBRadioButton.TabStop = True
        Me.USBRadioButton.Tag = ""
        Me.USBRadioButton.Text = "USB"
        Me.USBRadioButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.USBRadioButton.TextStringID = 916
        Me.USBRadioButton.TextWithColon = False
        Me.USBRadioButton.UseVisualStyleBackColor = True
        '
        'PanelV24Settings
        '
        Me.PanelV24Settings.Controls.Add(Me.BxLabel5)
        Me.PanelV24Settings.Controls.Add(Me.BxLabel3)
        Me.PanelV24Settings.Controls.Add(Me.ComboV24Port)
        Me.PanelV24Settings.Controls.Add(Me.ComboV24Speed)
        Me.PanelV24Settings.Controls.Add(Me.BxLabel4)
        Me.PanelV24Settings.Location = New System.Drawing.Point(6, 96)
        Me.PanelV24Settings.Name = "PanelV24Settings"
        Me.PanelV24Settings.Size = New System.Drawing.Size(430, 109)
        Me.PanelV24Settings.TabIndex = 9
        '
        'BxLabel5
        '
        Me.BxLabel5.AutoSize = True
        Me.BxLabel5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel5.Location = New System.Drawing.Point(3, 0)
        Me.BxLabel5.Name = "BxLabel5"
        Me.BxLabel5.Size = New System.Drawing.Size(96, 13)
        Me.BxLabel5.SkipEvents = False
        Me.BxLabel5.TabIndex = 8
        Me.BxLabel5.Text = "RS 232 settings:"
        Me.BxLabel5.TextStringID = 902
        Me.BxLabel5.TextWithColon = True
        '
        'BxLabel3
        '
        Me.BxLabel3.AutoSize = True
        Me.BxLabel3.Location = New System.Drawing.Point(3, 17)
        Me.BxLabel3.Name = "BxLabel3"
        Me.BxLabel3.Size = New System.Drawing.Size(155, 13)
        Me.BxLabel3.SkipEvents = False
        Me.BxLabel3.TabIndex = 4
        Me.BxLabel3.Text = "Communications port:"
        Me.BxLabel3.TextStringID = 906
        Me.BxLabel3.TextWithColon = True
        '
        'ComboV24Port
        '
        Me.ComboV24Port.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboV24Port.FormattingEnabled = True
        Me.ComboV24Port.Location = New System.Drawing.Point(6, 35)
        Me.ComboV24Port.Name = "ComboV24Port"
        Me.ComboV24Port.Size = New System.Drawing.Size(121, 21)
        Me.ComboV24Port.TabIndex = 5
        '
        'ComboV24Speed
        '
        Me.ComboV24Speed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboV24Speed.FormattingEnabled = True
        Me.ComboV24Speed.Location = New System.Drawing.Point(6, 79)
        Me.ComboV24Speed.Name = "ComboV24Speed"
        Me.ComboV24Speed.Size = New System.Drawing.Size(121, 21)
        Me.ComboV24Speed.TabIndex = 7
        '
        'BxLabel4
        '
        Me.BxLabel4.AutoSize = True
        Me.BxLabel4.Location = New System.Drawing.Point(3, 61)
        Me.BxLabel4.Name = "BxLabel4"
        Me.BxLabel4.Size = New System.Drawing.Size(295, 13)
        Me.BxLabel4.SkipEvents = False
        Me.BxLabel4.TabIndex = 6
        Me.BxLabel4.Text = "Baud rate (for communication with the ISP controller):"
        Me.BxLabel4.TextStringID = 903
        Me.BxLabel4.TextWithColon = True
        '
        'BxGroupBox1
        '
        Me.BxGroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxGroupBox1.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Int32), CType(CType(128, Byte), Int32), CType(CType(128, Byte), Int32))
        Me.BxGroupBox1.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Int32), CType(CType(255, Byte), Int32), CType(CType(255, Byte), Int32))
        Me.BxGroupBox1.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Flat
        Me.BxGroupBox1.Controls.Add(Me.ComboMicrocontroller)
        Me.BxGroupBox1.Location = New System.Drawing.Point(3, 5)
        Me.BxGroupBox1.Name = "BxGroupBox1"
        Me.BxGroupBox1.Size = New System.Drawing.Size(442, 69)
        Me.BxGroupBox1.TabIndex = 16
        Me.BxGroupBox1.TabStop = False
        Me.BxGroupBox1.Text = "Microcontroller"
        Me.BxGroupBox1.TextStringID = 905
        Me.BxGroupBox1.TextWithColon = False
        '
        'ComboMicrocontroller
        '
        Me.ComboMicrocontroller.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMicrocontroller.FormattingEnabled = True
        Me.ComboMicrocontroller.Location = New System.Drawing.Point(6, 27)
        Me.ComboMicrocontroller.Name = "ComboMicrocontroller"
        Me.ComboMicrocontroller.Size = New System.Drawing.Size(354, 21)
        Me.ComboMicrocontroller.TabIndex = 1
        '
        'AtmelFlipGeneralOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.InterfaceGroupBox)
        Me.Controls.Add(Me.BxGroupBox1)
        Me.Name = "AtmelFlipGeneralOptions"
        Me.Size = New System.Drawing.Size(448, 400)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.InterfaceGroupBox.ResumeLayout(False)
        Me.PanelV24Settings.ResumeLayout(False)
        Me.PanelV24Settings.PerformLayout()
        Me.BxGroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ComboMicrocontroller As System.Windows.Forms.ComboBox
    Friend WithEvents BxLabel3 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents ComboV24Port As System.Windows.Forms.ComboBox
    Friend WithEvents BxLabel4 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents ComboV24Speed As System.Windows.Forms.ComboBox
    Friend WithEvents BxCheckOneClickISP As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents PanelV24Settings As System.Windows.Forms.Panel
    Friend WithEvents BxLabel5 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLinkLabel1 As Bridalio.Windows.Forms.BxLinkLabel
    Friend WithEvents USBRadioButton As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents RS232RadioButton As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents BxGroupBox1 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents InterfaceGroupBox As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
End Namespace
