Imports Bridalio.Software
Imports Bridalio.Compiler
Imports Bridalio.Monitor
Imports Bridalio.Hardware
Imports Bridalio.Software.Settings

Namespace Bridalio.Progstudio
''' <summary>
''' Settings tab that edits the application and compiler options of the system selected in a
''' BxSystemProperties control.
''' </summary>
Public Class BxApplicationTab


    Friend _selectedSystem As Systemnode

    Private _systemPropertyControl As BxSystemProperties


    Private Sub LoadSystemSettings(ByVal node As Systemnode)
        ' This is set before any control is filled, because the change handlers write into
        ' _selectedSystem.Config.
        _selectedSystem = node

        If node.Config.CreateLibrary Then
            LibraryRadio.Checked = True
        Else
            ExecutableRadio.Checked = True
        End If
        ' The combined check must come first: a config with both BridalioC51 and KeilC51 set would
        ' otherwise be caught by the KeilC51-only test below. SDCC is tested before KeilC51, so
        ' SDCC wins whenever its bit is set.
        If (node.Config.UsedCompiler And (BxCompilerType.BridalioC51 Or BxCompilerType.KeilC51)) = (BxCompilerType.BridalioC51 Or BxCompilerType.KeilC51) Then
            BxAndKeilRadioButton.Checked = True
        ElseIf (node.Config.UsedCompiler And BxCompilerType.SDCC) = BxCompilerType.SDCC Then
            SDCCRadio.Checked = True
        ElseIf (node.Config.UsedCompiler And BxCompilerType.KeilC51) = BxCompilerType.KeilC51 Then
            KeilRadio.Checked = True
        Else
            BXCRadio.Checked = True
        End If

        ' SelectedIndex must be -1 or within the item count. Here that means 0 to 2; any other
        ' stored value throws.
        CompilerRunSettingCombobox.SelectedIndex = _selectedSystem.Config.BxC51AbortLevel
        CreateCallGraphLogFileCheckbox.Checked = _selectedSystem.Config.CreateCallGraphLogFile
        CreatePPFileCheckbox.Checked = _selectedSystem.Config.CreatePreprozessorOutput
        DisableWarningsCheckbox.Checked = _selectedSystem.Config.DoNotShowWarnings
        CreatePPDefineDumpCheckbox.Checked = _selectedSystem.Config.CreateDumpOfAllPreprocessorMacros
        CreateGoldParetreeDumpCheckbox.Checked = _selectedSystem.Config.CreateGoldparserDump
        sdccLinkerArgumentsTextBox.Text = _selectedSystem.Config.SdccLinkerArguments
        ' Overwrites are stored as one comma-separated string and shown one entry per line. A line
        ' that itself contains a comma comes back as two lines after a reload.
        OverwritesRichTextBox.Lines = Split(_selectedSystem.Config.CodeSegementOverwrites, ",")
        AllowOverwritesCheckBox.Checked = _selectedSystem.Config.OverwritesEnabled

        ' Keil Settings:
        PathToKeilC51TextBox.Text = Settings.ProgStudio.Keil.KeilC51Path
        ' The Keil path, optimise level, debug and output values are program-wide settings shared
        ' by every system. Only C51DebugFlag and BL51NoDefaultLibs are stored per system. The
        ' optimise index must be 0 to 11, and the output index 0 to 3.
        KeilOptimizeComboBox.SelectedIndex = Settings.ProgStudio.Keil.OptimizeLevel
        KeilC51DebugCheckBox.Checked = Settings.ProgStudio.Keil.C51Debug
        C51OutputComboBox.SelectedIndex = Settings.ProgStudio.Keil.C51Output
        C51DebugFlagCheckBox.Checked = _selectedSystem.Config.C51DebugFlag
        Bl51NLIBCheckBox.Checked = _selectedSystem.Config.BL51NoDefaultLibs

    End Sub

    Private Sub OnSelectedSystemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _selectedSystem = _systemPropertyControl.SelectedSystem

        ' If nothing is selected, the controls keep the previous system's values but are disabled.
        Me.Enabled = _selectedSystem IsNot Nothing
        If _selectedSystem IsNot Nothing Then
            LoadSystemSettings(_selectedSystem)
        End If

    End Sub

    Public Property SystemPropertyControl() As BxSystemProperties
        Get
            Return _systemPropertyControl
        End Get
        Set(ByVal value As BxSystemProperties)
            ' Assigning the same control again is ignored, so the handler is never attached twice.
            If value IsNot _systemPropertyControl Then
                If _systemPropertyControl IsNot Nothing Then
                    RemoveHandler _systemPropertyControl.SelectedSystemChanged, AddressOf OnSelectedSystemChanged
                End If
                _systemPropertyControl = value
                If _systemPropertyControl IsNot Nothing Then
                    AddHandler _systemPropertyControl.SelectedSystemChanged, AddressOf OnSelectedSystemChanged
                    ' The handler only fires on later changes, so the current selection is loaded
                    ' here straight away.
                    OnSelectedSystemChanged(Me, EventArgs.Empty)
                Else
                    _selectedSystem = Nothing
                    Me.Enabled = False
                End If
            End If
        End Set
    End Property

    Private Sub LibraryRadio_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _selectedSystem.Config.CreateLibrary = LibraryRadio.Checked

    End Sub

    ''' <summary>
    ''' Reads all four radios rather than the sender, so one handler serves each of them. Any other
    ''' state maps to BridalioC51 alone.
    ''' </summary>
    Private Sub CompilerRadio_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If KeilRadio.Checked Then
            _selectedSystem.Config.UsedCompiler = BxCompilerType.KeilC51
        ElseIf SDCCRadio.Checked Then
            _selectedSystem.Config.UsedCompiler = BxCompilerType.SDCC
        ElseIf BxAndKeilRadioButton.Checked Then
            _selectedSystem.Config.UsedCompiler = (BxCompilerType.BridalioC51 Or BxCompilerType.KeilC51)
        Else
            _selectedSystem.Config.UsedCompiler = BxCompilerType.BridalioC51
        End If

        ' Library is not supported in Keil C51.
        LibraryRadio.Enabled = BXCRadio.Checked
        ExecutableRadio.Enabled = BXCRadio.Checked
    End Sub

    Private Sub CreateCallGraphLogFileCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _selectedSystem.Config.CreateCallGraphLogFile = CreateCallGraphLogFileCheckbox.Checked
    End Sub

    Private Sub CreatePPFileCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _selectedSystem.Config.CreatePreprozessorOutput = CreatePPFileCheckbox.Checked
    End Sub
    Private Sub DisableWarningsCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _selectedSystem.Config.DoNotShowWarnings = DisableWarningsCheckbox.Checked
    End Sub
    Private Sub CreatePPDefineDumpCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _selectedSystem.Config.CreateDumpOfAllPreprocessorMacros = CreatePPDefineDumpCheckbox.Checked
    End Sub

    Private Sub CreateGoldParetreeDumpCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _selectedSystem.Config.CreateGoldparserDump = CreateGoldParetreeDumpCheckbox.Checked
    End Sub

    Private Sub CompilerRunSettingCombobox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        _selectedSystem.Config.BxC51AbortLevel = CompilerRunSettingCombobox.SelectedIndex
    End Sub
    Private Sub sdccLinkerArgumentsTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        _selectedSystem.Config.SdccLinkerArguments = sdccLinkerArgumentsTextBox.Text
    End Sub

    Private Sub OverwritesRichTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Stored on every edit, so the config always matches the box.
        _selectedSystem.Config.CodeSegementOverwrites = Join(OverwritesRichTextBox.Lines, ",")
    End Sub

    Private Sub AllowOverwritesCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The box starts disabled in the designer and is editable only while overwrites are
        ' allowed.
        OverwritesRichTextBox.Enabled = AllowOverwritesCheckBox.Checked
        _selectedSystem.Config.OverwritesEnabled = AllowOverwritesCheckBox.Checked
    End Sub


    Private Sub SearchKeilC51Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        Using ofg As New OpenFileDialog
            ofg.Filter = "C51-Executable (c51.exe)|C51.exe"
            If ofg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                PathToKeilC51TextBox.Text = ofg.FileName
            End If
        End Using
    End Sub

    Private Sub PathToKeilC51TextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Written on every keystroke; the path is not checked for existence.
        Settings.ProgStudio.Keil.KeilC51Path = PathToKeilC51TextBox.Text
    End Sub

    Private Sub KeilOptimizeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Settings.ProgStudio.Keil.OptimizeLevel = KeilOptimizeComboBox.SelectedIndex
    End Sub

    Private Sub KeilC51DebugCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Settings.ProgStudio.Keil.C51Debug = KeilC51DebugCheckBox.Checked
    End Sub

    Private Sub C51OutputComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Settings.ProgStudio.Keil.C51Output = C51OutputComboBox.SelectedIndex
    End Sub

    Private Sub C51DebugFlagCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _selectedSystem.Config.C51DebugFlag = C51DebugFlagCheckBox.Checked
    End Sub

    Private Sub Bl51NLIBCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _selectedSystem.Config.BL51NoDefaultLibs = Bl51NLIBCheckBox.Checked
    End Sub

    Public Sub New()
        MyBase.New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' The change handlers write into the selected system, so they are joined only after the
        ' designer has set the controls' first values.
        AddHandler LibraryRadio.CheckedChanged, AddressOf LibraryRadio_CheckedChanged
        AddHandler KeilRadio.CheckedChanged, AddressOf CompilerRadio_CheckedChanged
        AddHandler SDCCRadio.CheckedChanged, AddressOf CompilerRadio_CheckedChanged
        AddHandler BxAndKeilRadioButton.CheckedChanged, AddressOf CompilerRadio_CheckedChanged
        AddHandler BXCRadio.CheckedChanged, AddressOf CompilerRadio_CheckedChanged
        AddHandler CreateCallGraphLogFileCheckbox.CheckedChanged, AddressOf CreateCallGraphLogFileCheckbox_CheckedChanged
        AddHandler CreatePPFileCheckbox.CheckedChanged, AddressOf CreatePPFileCheckbox_CheckedChanged
        AddHandler DisableWarningsCheckbox.CheckedChanged, AddressOf DisableWarningsCheckbox_CheckedChanged
        AddHandler CreatePPDefineDumpCheckbox.CheckedChanged, AddressOf CreatePPDefineDumpCheckbox_CheckedChanged
        AddHandler CreateGoldParetreeDumpCheckbox.CheckedChanged, AddressOf CreateGoldParetreeDumpCheckbox_CheckedChanged
        AddHandler CompilerRunSettingCombobox.SelectedIndexChanged, AddressOf CompilerRunSettingCombobox_SelectedIndexChanged
        AddHandler sdccLinkerArgumentsTextBox.TextChanged, AddressOf sdccLinkerArgumentsTextBox_TextChanged
        AddHandler OverwritesRichTextBox.TextChanged, AddressOf OverwritesRichTextBox_TextChanged
        AddHandler AllowOverwritesCheckBox.CheckedChanged, AddressOf AllowOverwritesCheckBox_CheckedChanged
        AddHandler SearchKeilC51Button.Click, AddressOf SearchKeilC51Button_Click
        AddHandler PathToKeilC51TextBox.TextChanged, AddressOf PathToKeilC51TextBox_TextChanged
        AddHandler KeilOptimizeComboBox.SelectedIndexChanged, AddressOf KeilOptimizeComboBox_SelectedIndexChanged
        AddHandler KeilC51DebugCheckBox.CheckedChanged, AddressOf KeilC51DebugCheckBox_CheckedChanged
        AddHandler C51OutputComboBox.SelectedIndexChanged, AddressOf C51OutputComboBox_SelectedIndexChanged
        AddHandler C51DebugFlagCheckBox.CheckedChanged, AddressOf C51DebugFlagCheckBox_CheckedChanged
        AddHandler Bl51NLIBCheckBox.CheckedChanged, AddressOf Bl51NLIBCheckBox_CheckedChanged

    End Sub

End Class
End Namespace
