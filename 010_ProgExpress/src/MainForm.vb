Option Compare Text

Imports Bridalio.Database
Imports Bridalio.Hardware
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Software
Imports Bridalio.Windows.Forms

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MainForm
    Inherits BxCustomForm
    Implements ILanguageObserver

#Region " Windows Form Designer generated code "

    Private components As System.ComponentModel.IContainer

    Friend WithEvents hctlMainDisplay As BxHeaderControl
    Friend WithEvents LoadFile As ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents OpenFileDialog As OpenFileDialog
    Friend WithEvents SaveFileDialog As SaveFileDialog
    Friend WithEvents Timer1 As Timer
    Friend WithEvents TopToolbar As BxWindowsFormsToolbar
    Friend WithEvents BxToolStripLabel1 As BxToolStripLabel
    Friend WithEvents btnSaveProject As BxToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents BxToolStripLabel2 As BxToolStripLabel
    Friend WithEvents btnOperatorLock As BxToolStripButton
    Friend WithEvents FirmwareUpdateButton As BxToolStripButton
    Friend WithEvents BxToolStripButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents AboutProgExpressButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents BxToolStripButton3 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents LeftToolbar As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Friend WithEvents StartButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ProgramModeButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents CopyChipModeButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ReadChipModeButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ProductionModeButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents EditModeButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents SettingsModeButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents Label As ToolStripLabel
    Friend WithEvents btnOpenProject As ToolStripSplitButton
    Friend WithEvents BackgroundPanelLoader As System.ComponentModel.BackgroundWorker

    Friend WithEvents SplitContainer1 As Bridalio.Windows.Forms.BxSplitContainer2
    Friend WithEvents myPanelTabControl As Bridalio.Windows.Forms.BxWinFormsTabcontrol
    Friend WithEvents BtnUpdateDatabase As Bridalio.Windows.Forms.BxToolStripButton
#End Region

#Region " Variablen "

    Public Shared MainCounter As Integer
    Public MyCounter As Integer
    Private OperatorLock As Boolean

    Private WithEvents _ucStartScreen As StartScreen
    Private WithEvents _ucProgramChip As ProcessControl
    Private WithEvents _ucCopyChip As ProcessControl
    Private WithEvents _ucReadChip As ProcessControl
    Private WithEvents _ucProductionMode As ProcessControl
    Private WithEvents _ucHexEditor As Bridalio.Hardware.BxHexDataControl

    Private _ucSoftwareOptions As SettingsGUI

    Private _progExpressLoadCompleted As Boolean

    Private ReadOnly _progExpressCloseWithoutSaveAfterError As Boolean

    Private pepFileVersion As String
    Private CharacterCheckAtPepFiles As String

#End Region

#Region " Enums "

    Private mProgExpressMode As ProgExpressModeEnum

#End Region

#Region " Mode Handling "


    ''' <summary>
    ''' The start screen is created once, hidden. Later calls keep the existing instance.
    ''' </summary>
    Private Sub LoadStartScreenMode()
        If _ucStartScreen Is Nothing Then
            _ucStartScreen = New StartScreen() With {.Dock = DockStyle.Fill, .Visible = False}
        End If
    End Sub

#Region "Life-cycle management for process controls"

    Private ReadOnly LogWindowCollapsed As Boolean() = New Boolean(ProgExpressModeEnum.SoftwareOptions) {}

    ' program
    Private ProgramModeSettings As ProcessControl.ProcessControlSettings = New ProcessControl.ProcessControlSettings
    ''' <summary>
    ''' Creates the program control once and keeps it hidden until its mode is shown. Later calls do
    ''' nothing, so settings are applied only at first creation. _logControl must exist before the
    ''' first call.
    ''' </summary>
    Private Sub LoadProgramChipMode(ByVal SkipLoadSettings As Boolean)
        If _ucProgramChip Is Nothing Then
            _ucProgramChip = New ProcessControl()
            _ucProgramChip.AppeareanceMode = ProcessControlMode.Program
            _ucProgramChip.BackColor = Color.Transparent
            _ucProgramChip.Dock = DockStyle.Fill

            _ucProgramChip.JobLogView = _logControl.Log

            _ucProgramChip.Visible = False

            ' Finished jobs are reported to RemoteControl, so remote callers learn when a started
            ' job ends.
            AddHandler _ucProgramChip.ProcessFinished, AddressOf RemoteControl.ProcessFinished
            AddHandler _ucProgramChip.SocketChanged, AddressOf SocketChanged
            AddHandler _ucProgramChip.ShowBufferInHexEditor, AddressOf ShowBufferInHexEditor

            ' With SkipLoadSettings the control keeps its default settings. Changing
            ' ProgramModeSettings after creation has no effect through this method.
            If Not SkipLoadSettings Then
                _ucProgramChip.SetModeSettings(ProgramModeSettings)
            End If
        End If
    End Sub

    ' copy
    Private CopyModeSettings As ProcessControl.ProcessControlSettings = New ProcessControl.ProcessControlSettings
    ''' <summary>
    ''' Same lazy, one-time creation as program mode, applying CopyModeSettings only when first
    ''' created.
    ''' </summary>
    Private Sub LoadCopyChipMode(ByVal SkipLoadSettings As Boolean)
        If _ucCopyChip Is Nothing Then
            _ucCopyChip = New ProcessControl
            _ucCopyChip.AppeareanceMode = ProcessControlMode.Copy
            _ucCopyChip.BackColor = Color.Transparent
            _ucCopyChip.Dock = DockStyle.Fill

            _ucCopyChip.JobLogView = _logControl.Log
            _ucCopyChip.Visible = False

            AddHandler _ucCopyChip.ProcessFinished, AddressOf RemoteControl.ProcessFinished
            AddHandler _ucCopyChip.SocketChanged, AddressOf SocketChanged
            AddHandler _ucCopyChip.ShowBufferInHexEditor, AddressOf ShowBufferInHexEditor
            If Not SkipLoadSettings Then
                _ucCopyChip.SetModeSettings(CopyModeSettings)
            End If
        End If
    End Sub

    ' read
    Private ReadModeSettings As ProcessControl.ProcessControlSettings = New ProcessControl.ProcessControlSettings
    ''' <summary>
    ''' Same lazy, one-time creation, applying ReadModeSettings only when first created.
    ''' </summary>
    Private Sub LoadReadChipMode(ByVal SkipLoadSettings As Boolean)
        If _ucReadChip Is Nothing Then
            _ucReadChip = New ProcessControl
            _ucReadChip.AppeareanceMode = ProcessControlMode.Read
            _ucReadChip.BackColor = Color.Transparent
            _ucReadChip.Dock = DockStyle.Fill
            _ucReadChip.JobLogView = _logControl.Log
            _ucReadChip.Visible = False

            AddHandler _ucReadChip.ProcessFinished, AddressOf RemoteControl.ProcessFinished
            AddHandler _ucReadChip.SocketChanged, AddressOf SocketChanged
            AddHandler _ucReadChip.ShowBufferInHexEditor, AddressOf ShowBufferInHexEditor
            If Not SkipLoadSettings Then
                _ucReadChip.SetModeSettings(ReadModeSettings)
            End If
        End If
    End Sub

    ' production
    Private ProductionModeSettings As ProcessControl.ProcessControlSettings = New ProcessControl.ProcessControlSettings
    ''' <summary>
    ''' Same lazy, one-time creation, applying ProductionModeSettings only when first created.
    ''' </summary>
    Private Sub LoadProductionMode(ByVal SkipLoadSettings As Boolean)
        If _ucProductionMode Is Nothing Then
            _ucProductionMode = New ProcessControl
            _ucProductionMode.AppeareanceMode = ProcessControlMode.Production
            _ucProductionMode.BackColor = Color.Transparent
            _ucProductionMode.Dock = DockStyle.Fill

            _ucProductionMode.JobLogView = _logControl.Log

            _ucProductionMode.Visible = False

            AddHandler _ucProductionMode.ProcessFinished, AddressOf RemoteControl.ProcessFinished
            AddHandler _ucProductionMode.SocketChanged, AddressOf SocketChanged
            AddHandler _ucProductionMode.ShowBufferInHexEditor, AddressOf ShowBufferInHexEditor
            If Not SkipLoadSettings Then
                _ucProductionMode.SetModeSettings(ProductionModeSettings)
            End If
        End If

    End Sub

    ' hex editor
    Private HexEditorSettings As Bridalio.Hardware.BxHexDataControl.BxHexEditorSettings = New Bridalio.Hardware.BxHexDataControl.BxHexEditorSettings
    ''' <summary>
    ''' Same lazy, one-time creation. Unlike the process controls, the hex editor is built with the
    ''' current BxSoftwareProduct.
    ''' </summary>
    Private Sub LoadHexEditorMode(ByVal SkipLoadSettings As Boolean)
        If _ucHexEditor Is Nothing Then
            _ucHexEditor = New Bridalio.Hardware.BxHexDataControl(BxSoftwareProduct)
            _ucHexEditor.Dock = DockStyle.Fill

            _ucHexEditor.JobLogView = _logControl.Log

            _ucHexEditor.Visible = False

            AddHandler _ucHexEditor.ProcessFinished, AddressOf RemoteControl.ProcessFinished
            AddHandler _ucHexEditor.SocketChanged, AddressOf SocketChanged

            If Not SkipLoadSettings Then
                _ucHexEditor.SetModeSettings(HexEditorSettings)
            End If
        End If
    End Sub

#End Region

#End Region

#Region " Properties "

    ''' <summary>
    ''' Read by RemoteStart when a program or copy job starts, so a change affects only jobs started
    ''' afterwards.
    ''' </summary>
    Public Property SuppressErrorDialog() As Boolean
        Get
            Return _suppressErrorDialog
        End Get
        Set(value As Boolean)
            _suppressErrorDialog = value
        End Set
    End Property

#End Region

#Region " Sub Documentation "

    ''' <summary>
    ''' The manual language comes from the saved setting. DefaultLanguage falls back to the
    ''' two-letter code of the current culture, and any language without its own manual uses the
    ''' English file.
    ''' </summary>
    Public Shared Sub OpenDocumentation()
        Dim selectedLanguage As LanguageEnum = LocalizeTools.GetLanguageEnumForString(Settings.ProgExpress.Other.Language)
        If selectedLanguage = LanguageEnum.DefaultLanguage Then
            selectedLanguage = LocalizeTools.Iso639ToLanguage(System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName)
        End If

        Dim filename As String

        Select Case selectedLanguage
            Case LanguageEnum.Arabic : filename = "Prog-Express Manual Arabic.pdf"
            Case LanguageEnum.Bulgarian : filename = "Prog-Express Manual Bulgarian.pdf"
            Case LanguageEnum.ChineseSimplified : filename = "Prog-Express Manual Chinese Simplified.pdf"
            Case LanguageEnum.Croatian : filename = "Prog-Express Manual Croatian.pdf"
            Case LanguageEnum.Danish : filename = "Prog-Express Manual Danish.pdf"
            Case LanguageEnum.Dutch : filename = "Prog-Express Manual Dutch.pdf"
            Case LanguageEnum.English : filename = "Prog-Express Manual English.pdf"
            Case LanguageEnum.Finnish : filename = "Prog-Express Manual Finnish.pdf"
            Case LanguageEnum.French : filename = "Prog-Express Manual French.pdf"
            Case LanguageEnum.German : filename = "Prog-Express Manual German.pdf"
            Case LanguageEnum.Greek : filename = "Prog-Express Manual Greek.pdf"
            Case LanguageEnum.Hungarian : filename = "Prog-Express Manual Hungarian.pdf"
            Case LanguageEnum.Italian : filename = "Prog-Express Manual Italian.pdf"
            Case LanguageEnum.Japanese : filename = "Prog-Express Manual Japanese.pdf"
            Case LanguageEnum.Norwegian : filename = "Prog-Express Manual Norwegian.pdf"
            Case LanguageEnum.Portuguese : filename = "Prog-Express Manual Portuguese.pdf"
            Case LanguageEnum.Slovenian : filename = "Prog-Express Manual Slovenian.pdf"
            Case LanguageEnum.Spanish : filename = "Prog-Express Manual Spanish.pdf"
            Case LanguageEnum.Swedish : filename = "Prog-Express Manual Swedish.pdf"
            Case LanguageEnum.Turkish : filename = "Prog-Express Manual Turkish.pdf"
            Case LanguageEnum.Russian : filename = "Prog-Express Manual Russian.pdf"
            Case Else : filename = "Prog-Express Manual English.pdf"
        End Select

        ' Manuals are expected in a "Manuals" folder beside the executable.
        Dim manualFolder As String = IO.Path.Combine(Application.StartupPath, "Manuals")
        Dim pathToFile As String = IO.Path.Combine(manualFolder, filename)

        ' A missing local manual falls back to an online copy for Arabic only. Every other
        ' language shows an error naming the full expected path.
        If IO.File.Exists(pathToFile) = False Then
            If selectedLanguage = LanguageEnum.Arabic Then
                Dim url As String = "http://www.bridalio.com/exe/Prog-Express/Prog-Express Manual Arabic.pdf"
                Process.Start(url)
            Else
                BxMsgBox.ShowErrorDialog(Nothing, "missing help file: " & pathToFile)
            End If
        Else
            Dim proc As New Process()
            ' FindExecutable writes the program associated with the PDF file into this buffer. An
            ' empty buffer means no viewer is registered for the file type.
            Dim sb As New System.Text.StringBuilder(255)
            FindExecutable(pathToFile, Nothing, sb)

            If sb.Length = 0 Then
                BxMsgBox.ShowDialog(StringProvider.Strings.Multimedia.PDF.InstallPdfReader)
            Else
                Try                         ' try/catch clause handles exceptions from Start()
                    proc.StartInfo.FileName = sb.ToString
                    '    Create string to use as argument:
                    If proc.StartInfo.FileName.ToLower.Contains("acrord32") Then
                        proc.StartInfo.Arguments = ("/A ""pagemode=bookmarks"" """ & pathToFile & """")
                    Else
                        proc.StartInfo.Arguments = ((Chr(34) & pathToFile) & Chr(34))
                    End If
                    proc.Start()
                Catch ex As Exception
                    BxMsgBox.ShowDialog(StringProvider.Strings.Multimedia.PDF.InstallPdfReader)
                End Try
            End If
        End If
    End Sub

#End Region

#Region "Variables"
    Private _mBxSoftwareProduct As BxSoftwareProduct

    Private _dockPanel As WeifenLuo.WinFormsUI.Docking.DockPanel

    Private _logControl As BxLogControl
    Private _engineTunerControl As BxEngineTunerControl
    Private _productionControlList As BxProductionControlList
    Private _dataEditControl As BxHexDataEdit
    Private _dockableWindowEngineMaps As BxControlWindow
    Private _dockableWindowEditControl As BxControlWindow
    Private _dockableWindowLog As BxControlWindow
    Private _dockableWindowProgrammer As BxControlWindow

    Private _chipBrowser As ChipBrowser

    Private ReadOnly _standardSettingsFilePath As String

#End Region


    Private Const WmDevicechange As Integer = &H219
    Private Const DbtDevnodesChanged As Integer = &H7

#Region " Remote Control "

    ''' <summary>
    ''' ANSI FindExecutableA. The caller ignores the return value and only tests whether lpResult
    ''' received any text.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("shell32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, EntryPoint:="FindExecutableA", SetLastError:=True, ExactSpelling:=True)>
    Public Overloads Shared Function FindExecutable(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)>
    ByRef lpFile As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)>
    ByRef lpDirectory As String, ByVal lpResult As System.Text.StringBuilder) As Long
    End Function

#End Region

#Region "Public interface"
    ''' <summary>
    ''' The hex editor control must already be loaded. The file is always read as
    ''' HexFileFormat.Auto at the given offset, and Preserve is passed through unchanged.
    ''' </summary>
    Friend Sub HexEditorLoadFile(ByVal FileName As String, ByVal Useroffset As Integer, ByVal Preserve As Boolean)
      _ucHexEditor.LoadFileIntoEditor(False, FileName, HexFileFormat.Auto, Useroffset, Preserve)
    End Sub

    ''' <summary>
    ''' The hex editor control must already be loaded.
    ''' </summary>
    Friend Sub HexEditorCloseAllDocuments()
      _ucHexEditor.CloseAllDocuments()
    End Sub

    ''' <summary>
    ''' The control for the current mode must already be created by its Load...Mode method. Returns
    ''' False only for modes without run support. True means the job was started, not that it
    ''' succeeded.
    ''' </summary>
    Friend Function RemoteStart(ByVal Copies As Integer) As Boolean
      Select Case ProgExpressMode
        Case ProgExpressModeEnum.ProgramChip
          ' Only program and copy mode take SuppressErrorDialog here, so the property must be set
          ' before this call to affect the job.
          _ucProgramChip.SuppressErrorDialog = SuppressErrorDialog
          _ucProgramChip.SetNumberOfCopies(Copies)
          _ucProgramChip.StartProcessClick()
        Case ProgExpressModeEnum.CopyChip
          _ucCopyChip.SuppressErrorDialog = SuppressErrorDialog
          _ucCopyChip.SetNumberOfCopies(Copies)
          _ucCopyChip.StartProcessClick()
        Case ProgExpressModeEnum.ReadChip
          _ucReadChip.SetNumberOfCopies(Copies)
          _ucReadChip.StartProcessClick()
        Case ProgExpressModeEnum.ProductionMode
          _ucProductionMode.SetNumberOfCopies(Copies)
          _ucProductionMode.StartProcessClick()
        Case ProgExpressModeEnum.HexEditor
          _ucHexEditor.RemoteControlRunCommand()
        Case Else
          MsgBox("The run command is not supported in " & ProgExpressMode.ToString & " mode!")
          Return False
      End Select
      Return True
    End Function

    ''' <summary>
    ''' Hex editor and any other mode without identification show a message and return before the
    ''' file step. No file is written then, even when a path is given.
    ''' </summary>
    Friend Sub AutoIdentifyChip(ByVal SaveChipInfoIntoFile As String)
      Dim chipVariantId As Integer

      Select Case ProgExpressMode
        Case ProgExpressModeEnum.ProgramChip
          chipVariantId = _ucProgramChip.AutoIdentifyChip()
        Case ProgExpressModeEnum.CopyChip
          chipVariantId = _ucCopyChip.AutoIdentifyChip()
        Case ProgExpressModeEnum.ReadChip
          chipVariantId = _ucReadChip.AutoIdentifyChip()
        Case ProgExpressModeEnum.ProductionMode
          chipVariantId = _ucProductionMode.AutoIdentifyChip()
        Case Else
          MsgBox("The auto identify command is not supported in " & ProgExpressMode.ToString & " mode!")
          Exit Sub
      End Select

      ' An empty path, or Nothing, skips writing. An existing file is overwritten, not appended
      ' to.
      If SaveChipInfoIntoFile <> "" Then
        Try
          Using MySw As New System.IO.StreamWriter(SaveChipInfoIntoFile, False)
          ' An ID of -1 or below means the chip was not recognized, and only a single line is
          ' written.
          If chipVariantId > -1 Then
            Dim ChipName As String = DBAccess.GetInstance(DataBaseEnum.ChipDB).GetChipNameListFromChipVariantID(chipVariantId, True)
            MySw.WriteLine("ChipVariantID: " & chipVariantId.ToString)
            MySw.WriteLine("Name: " & ChipName)
          Else
            MySw.WriteLine("Chip not recognized!")
          End If
          End Using
        Catch ex As Exception
          BxMsgBox.ShowDialog(ex.Message)
        End Try
      End If

    End Sub

#End Region

End Class
