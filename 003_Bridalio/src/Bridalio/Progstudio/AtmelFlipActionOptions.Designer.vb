Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AtmelFlipActionOptions
    Inherits System.Windows.Forms.UserControl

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
        Me.AddressNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.AddressBxLabel = New Bridalio.Windows.Forms.BxLabel()
        Me.PulseRESETPinCheckbox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxCheckAutoRun = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxCheckRESET = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxCheckPSEN = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxCheckAutoISP = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxCheckX2 = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxCheckSetBootloaderBit = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxLabel2 = New Bridalio.Windows.Forms.BxLabel()
        Me.BxCheckValidate = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxCheckProgram = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxCheckEnptyTest = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxCheckDelete = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel()
        CType(Me.AddressNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AddressNumericUpDown
        '
        Me.AddressNumericUpDown.Enabled = False
        Me.AddressNumericUpDown.Location = New System.Drawing.Point(224, 217)
        Me.AddressNumericUpDown.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.AddressNumericUpDown.Name = "NumericUpDown1"
        Me.AddressNumericUpDown.Size = New System.Drawing.Size(95, 20)
        Me.AddressNumericUpDown.TabIndex = 13
        '
        'AddressBxLabel
        '
        Me.AddressBxLabel.AutoSize = True
        Me.AddressBxLabel.Enabled = False
        Me.AddressBxLabel.Location = New System.Drawing.Point(167, 219)
        Me.AddressBxLabel.Name = "BxLabel4"
        Me.AddressBxLabel.Size = New System.Drawing.Size(51, 13)
        Me.AddressBxLabel.SkipEvents = False
        Me.AddressBxLabel.TabIndex = 14
        Me.AddressBxLabel.Text = "Address"
        Me.AddressBxLabel.TextStringID = 305
        Me.AddressBxLabel.TextWithColon = True
        '
        'PulseRESETPinCheckbox
        '
        Me.PulseRESETPinCheckbox.AutoSize = True
        Me.PulseRESETPinCheckbox.Enabled = False
        Me.PulseRESETPinCheckbox.Location = New System.Drawing.Point(28, 218)
        Me.PulseRESETPinCheckbox.Name = "BxCheckBox16"
        Me.PulseRESETPinCheckbox.Size = New System.Drawing.Size(114, 17)
        Me.PulseRESETPinCheckbox.TabIndex = 12
        Me.PulseRESETPinCheckbox.Text = "Pulse RESET Pin"
        Me.PulseRESETPinCheckbox.TextStringID = 1313
        Me.PulseRESETPinCheckbox.UseVisualStyleBackColor = True
        '
        'BxCheckAutoRun
        '
        Me.BxCheckAutoRun.AutoSize = True
        Me.BxCheckAutoRun.Location = New System.Drawing.Point(6, 199)
        Me.BxCheckAutoRun.Name = "BxCheckBox1"
        Me.BxCheckAutoRun.Size = New System.Drawing.Size(292, 17)
        Me.BxCheckAutoRun.TabIndex = 11
        Me.BxCheckAutoRun.Text = "Auto run (use internal reset pulse without /RESET signal)"
        Me.BxCheckAutoRun.TextStringID = 896
        Me.BxCheckAutoRun.UseVisualStyleBackColor = True
        '
        'BxCheckRESET
        '
        Me.BxCheckRESET.AutoSize = True
        Me.BxCheckRESET.Enabled = False
        Me.BxCheckRESET.Location = New System.Drawing.Point(28, 153)
        Me.BxCheckRESET.Name = "BxCheckBox2"
        Me.BxCheckRESET.Size = New System.Drawing.Size(194, 17)
        Me.BxCheckRESET.TabIndex = 10
        Me.BxCheckRESET.Text = "/RESET active active high (not recommanded)"
        Me.BxCheckRESET.TextStringID = 895
        Me.BxCheckRESET.UseVisualStyleBackColor = True
        '
        'BxCheckPSEN
        '
        Me.BxCheckPSEN.AutoSize = True
        Me.BxCheckPSEN.Enabled = False
        Me.BxCheckPSEN.Location = New System.Drawing.Point(28, 176)
        Me.BxCheckPSEN.Name = "BxCheckBox3"
        Me.BxCheckPSEN.Size = New System.Drawing.Size(192, 17)
        Me.BxCheckPSEN.TabIndex = 9
        Me.BxCheckPSEN.Text = "/PSEN active high (not recommanded)"
        Me.BxCheckPSEN.TextStringID = 894
        Me.BxCheckPSEN.UseVisualStyleBackColor = True
        '
        'BxCheckAutoISP
        '
        Me.BxCheckAutoISP.AutoSize = True
        Me.BxCheckAutoISP.Location = New System.Drawing.Point(6, 130)
        Me.BxCheckAutoISP.Name = "BxCheckBox4"
        Me.BxCheckAutoISP.Size = New System.Drawing.Size(324, 17)
        Me.BxCheckAutoISP.TabIndex = 8
        Me.BxCheckAutoISP.Text = "Enable ISP-Automatic (Leave the form open to start the program)"
        Me.BxCheckAutoISP.TextStringID = 893
        Me.BxCheckAutoISP.UseVisualStyleBackColor = True
        '
        'BxCheckX2
        '
        Me.BxCheckX2.AutoSize = True
        Me.BxCheckX2.Location = New System.Drawing.Point(6, 107)
        Me.BxCheckX2.Name = "BxCheckBox5"
        Me.BxCheckX2.Size = New System.Drawing.Size(39, 17)
        Me.BxCheckX2.TabIndex = 7
        Me.BxCheckX2.Text = "X2"
        Me.BxCheckX2.TextStringID = 919
        Me.BxCheckX2.UseVisualStyleBackColor = True
        '
        'BxCheckSetBootloaderBit
        '
        Me.BxCheckSetBootloaderBit.AutoSize = True
        Me.BxCheckSetBootloaderBit.Location = New System.Drawing.Point(6, 84)
        Me.BxCheckSetBootloaderBit.Name = "BxCheckBox6"
        Me.BxCheckSetBootloaderBit.Size = New System.Drawing.Size(250, 17)
        Me.BxCheckSetBootloaderBit.TabIndex = 6
        Me.BxCheckSetBootloaderBit.Text = "Set bootloader bit (only Atmel-bootloader started)"
        Me.BxCheckSetBootloaderBit.TextStringID = 897
        Me.BxCheckSetBootloaderBit.UseVisualStyleBackColor = True
        '
        'BxLabel2
        '
        Me.BxLabel2.AutoSize = True
        Me.BxLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel2.Location = New System.Drawing.Point(3, 68)
        Me.BxLabel2.Name = "BxLabel2"
        Me.BxLabel2.Size = New System.Drawing.Size(96, 13)
        Me.BxLabel2.SkipEvents = False
        Me.BxLabel2.TabIndex = 5
        Me.BxLabel2.Text = "ISP-Async options"
        Me.BxLabel2.TextStringID = 902
        Me.BxLabel2.TextWithColon = True
        '
        'BxCheckValidate
        '
        Me.BxCheckValidate.AutoSize = True
        Me.BxCheckValidate.Location = New System.Drawing.Point(122, 39)
        Me.BxCheckValidate.Name = "BxCheckBox7"
        Me.BxCheckValidate.Size = New System.Drawing.Size(57, 17)
        Me.BxCheckValidate.TabIndex = 4
        Me.BxCheckValidate.Text = "X2 (2x)"
        Me.BxCheckValidate.TextStringID = 918
        Me.BxCheckValidate.UseVisualStyleBackColor = True
        '
        'BxCheckProgram
        '
        Me.BxCheckProgram.AutoSize = True
        Me.BxCheckProgram.Location = New System.Drawing.Point(122, 16)
        Me.BxCheckProgram.Name = "BxCheckBox8"
        Me.BxCheckProgram.Size = New System.Drawing.Size(96, 17)
        Me.BxCheckProgram.TabIndex = 3
        Me.BxCheckProgram.Text = "(2400 bauds)"
        Me.BxCheckProgram.TextStringID = 909
        Me.BxCheckProgram.UseVisualStyleBackColor = True
        '
        'BxCheckEnptyTest
        '
        Me.BxCheckEnptyTest.AutoSize = True
        Me.BxCheckEnptyTest.Location = New System.Drawing.Point(6, 39)
        Me.BxCheckEnptyTest.Name = "BxCheckBox9"
        Me.BxCheckEnptyTest.Size = New System.Drawing.Size(64, 17)
        Me.BxCheckEnptyTest.TabIndex = 2
        Me.BxCheckEnptyTest.Text = "Program"
        Me.BxCheckEnptyTest.TextStringID = 900
        Me.BxCheckEnptyTest.UseVisualStyleBackColor = True
        '
        'BxCheckDelete
        '
        Me.BxCheckDelete.AutoSize = True
        Me.BxCheckDelete.Location = New System.Drawing.Point(6, 16)
        Me.BxCheckDelete.Name = "BxCheckBox10"
        Me.BxCheckDelete.Size = New System.Drawing.Size(67, 17)
        Me.BxCheckDelete.TabIndex = 1
        Me.BxCheckDelete.Text = "Delete"
        Me.BxCheckDelete.TextStringID = 94
        Me.BxCheckDelete.UseVisualStyleBackColor = True
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel1.Location = New System.Drawing.Point(3, 0)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(314, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 0
        Me.BxLabel1.Text = "Actions, which should be executed automatically by pressing ““Start”””
        Me.BxLabel1.TextStringID = 901
        Me.BxLabel1.TextWithColon = True
        '
        'AtmelFlipActionOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.AddressBxLabel)
        Me.Controls.Add(Me.AddressNumericUpDown)
        Me.Controls.Add(Me.PulseRESETPinCheckbox)
        Me.Controls.Add(Me.BxCheckAutoRun)
        Me.Controls.Add(Me.BxCheckRESET)
        Me.Controls.Add(Me.BxCheckPSEN)
        Me.Controls.Add(Me.BxCheckAutoISP)
        Me.Controls.Add(Me.BxCheckX2)
        Me.Controls.Add(Me.BxCheckSetBootloaderBit)
        Me.Controls.Add(Me.BxLabel2)
        Me.Controls.Add(Me.BxCheckValidate)
        Me.Controls.Add(Me.BxCheckProgram)
        Me.Controls.Add(Me.BxCheckEnptyTest)
        Me.Controls.Add(Me.BxCheckDelete)
        Me.Controls.Add(Me.BxLabel1)
        Me.Name = "AtmelFlipActionOptions"
        Me.Size = New System.Drawing.Size(448, 248)
        CType(Me.AddressNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxCheckDelete As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckEnptyTest As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckProgram As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckValidate As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxLabel2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxCheckSetBootloaderBit As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckX2 As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckAutoISP As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckPSEN As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckRESET As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckAutoRun As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents PulseRESETPinCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents AddressNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents AddressBxLabel As Bridalio.Windows.Forms.BxLabel
End Class
End Namespace
