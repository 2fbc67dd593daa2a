Imports Bridalio.Software

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Options page "Output": which files a build writes (binary, Intel hex, Motorola S-record,
    ''' global labels), their extensions, and whether the output window opens.
    ''' </summary>
    Public Class BuildOutputOptions
        Inherits UserControl
        Implements IOptionsPage

        Friend WithEvents BinaryCheckbox As CheckBox
        Friend WithEvents BinaryExtension As TextBox
        Friend WithEvents PadBinaryCheckbox As CheckBox
        Friend WithEvents IntelHexCheckbox As CheckBox
        Friend WithEvents IntelHexExtension As TextBox
        Friend WithEvents IntelHexRecordLength As NumericUpDown
        Friend WithEvents MotorolaCheckbox As CheckBox
        Friend WithEvents MotorolaExtension As TextBox
        Friend WithEvents GlobalLabelCheckbox As CheckBox
        Friend WithEvents OpenOutputWindowCheckbox As CheckBox

        Public Sub New()
            MyBase.New()
            BinaryCheckbox = New CheckBox() With {.Name = "BinaryCheckbox", .AutoSize = True, .Location = New Point(8, 8), .Text = "Binary file"}
            BinaryExtension = New TextBox() With {.Name = "BinaryExtension", .Location = New Point(200, 6), .Width = 60}
            PadBinaryCheckbox = New CheckBox() With {.Name = "PadBinaryCheckbox", .AutoSize = True, .Location = New Point(24, 32), .Text = "Fill to the memory size"}
            IntelHexCheckbox = New CheckBox() With {.Name = "IntelHexCheckbox", .AutoSize = True, .Location = New Point(8, 60), .Text = "Intel hex file"}
            IntelHexExtension = New TextBox() With {.Name = "IntelHexExtension", .Location = New Point(200, 58), .Width = 60}
            IntelHexRecordLength = New NumericUpDown() With {.Name = "IntelHexRecordLength", .Location = New Point(270, 58), .Minimum = 1, .Maximum = 255, .Width = 50}
            MotorolaCheckbox = New CheckBox() With {.Name = "MotorolaCheckbox", .AutoSize = True, .Location = New Point(8, 88), .Text = "Motorola S-record file"}
            MotorolaExtension = New TextBox() With {.Name = "MotorolaExtension", .Location = New Point(200, 86), .Width = 60}
            GlobalLabelCheckbox = New CheckBox() With {.Name = "GlobalLabelCheckbox", .AutoSize = True, .Location = New Point(8, 116), .Text = "Global labels"}
            OpenOutputWindowCheckbox = New CheckBox() With {.Name = "OpenOutputWindowCheckbox", .AutoSize = True, .Location = New Point(8, 144), .Text = "Open the output window"}
            Me.Controls.AddRange(New Control() {BinaryCheckbox, BinaryExtension, PadBinaryCheckbox, IntelHexCheckbox, IntelHexExtension, IntelHexRecordLength, MotorolaCheckbox, MotorolaExtension, GlobalLabelCheckbox, OpenOutputWindowCheckbox})
            Me.Size = New Size(360, 170)
        End Sub

        Public Sub InitializeOptions() Implements IOptionsPage.InitializeOptions
            Dim s = Settings.ProgStudio.Assembler
            BinaryCheckbox.Checked = s.CreateBinaryOutput
            BinaryExtension.Text = s.BinaryExtention
            PadBinaryCheckbox.Checked = s.SetBinaryOutputToProgramSegementSize
            IntelHexCheckbox.Checked = s.CreateIntelHexOutput
            IntelHexExtension.Text = s.IntelHexExtention
            IntelHexRecordLength.Value = Math.Max(IntelHexRecordLength.Minimum, Math.Min(IntelHexRecordLength.Maximum, s.IntelHexRecordLength))
            MotorolaCheckbox.Checked = s.CreateMotorolaSRecordOutput
            MotorolaExtension.Text = s.MotorolaExtention
            GlobalLabelCheckbox.Checked = s.CreateGlobalLabelOutput
            OpenOutputWindowCheckbox.Checked = s.OpenOutputWindow
        End Sub

        Public Sub ApplyChangedOptions() Implements IOptionsPage.ApplyChangedOptions
            Dim s = Settings.ProgStudio.Assembler
            s.CreateBinaryOutput = BinaryCheckbox.Checked
            s.BinaryExtention = BinaryExtension.Text
            s.SetBinaryOutputToProgramSegementSize = PadBinaryCheckbox.Checked
            s.CreateIntelHexOutput = IntelHexCheckbox.Checked
            s.IntelHexExtention = IntelHexExtension.Text
            s.IntelHexRecordLength = CInt(IntelHexRecordLength.Value)
            s.CreateMotorolaSRecordOutput = MotorolaCheckbox.Checked
            s.MotorolaExtention = MotorolaExtension.Text
            s.CreateGlobalLabelOutput = GlobalLabelCheckbox.Checked
            s.OpenOutputWindow = OpenOutputWindowCheckbox.Checked
        End Sub

    End Class

End Namespace
