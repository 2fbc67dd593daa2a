Option Strict On
Option Explicit On
Option Infer Off

Imports System.Globalization
Imports Bridalio.Software.RuntimeAccess
Imports Bridalio.Software.TypeConverter

''' <summary>
''' Typed access to the per-user settings that BxRuntimeAccess keeps in settings.db3. Every property
''' reads and writes one entry of BxRuntimeAccess.SettingsLookup, by setting ID, through the converter
''' of its type; the defaults are those of BxRuntimeAccess. A change lives in memory until Save writes
''' the lookup to the file; Load reads the file again.
''' </summary>
Public NotInheritable Class Settings

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Reads the settings from the file again, dropping values that were changed but not saved.
    ''' With BxRuntimeAccess.SkipUserSettings set, only the defaults are loaded.
    ''' </summary>
    Public Shared Sub Load()
        BxRuntimeAccess.Reload()
    End Sub

    ''' <summary>
    ''' Writes every setting of the current user to the file.
    ''' </summary>
    Public Shared Sub Save()
        BxRuntimeAccess.SaveSettings()
    End Sub

#Region " values by type "
    Private Shared Function GetValue(ByVal id As Integer) As String
        Return BxRuntimeAccess.SettingsLookup(id)
    End Function

    Private Shared Sub SetValue(ByVal id As Integer, ByVal value As String)
        BxRuntimeAccess.SettingsLookup(id) = value
    End Sub

    Private Shared Function GetString(ByVal id As Integer) As String
        Return StringConverter.Extract(GetValue(id))
    End Function

    Private Shared Sub SetString(ByVal id As Integer, ByVal value As String)
        SetValue(id, StringConverter.ToDBString(value))
    End Sub

    Private Shared Function GetInteger(ByVal id As Integer) As Integer
        Return IntegerConverter.Extract(GetValue(id))
    End Function

    Private Shared Sub SetInteger(ByVal id As Integer, ByVal value As Integer)
        SetValue(id, IntegerConverter.ToDBString(value))
    End Sub

    ''' <summary>
    ''' Stored as "True" or "False".
    ''' </summary>
    Private Shared Function GetBoolean(ByVal id As Integer) As Boolean
        Return Boolean.Parse(GetValue(id))
    End Function

    Private Shared Sub SetBoolean(ByVal id As Integer, ByVal value As Boolean)
        SetValue(id, value.ToString(CultureInfo.InvariantCulture))
    End Sub

    ''' <summary>
    ''' Stored as the ticks of the date.
    ''' </summary>
    Private Shared Function GetDate(ByVal id As Integer) As Date
        Return New Date(Long.Parse(GetValue(id), CultureInfo.InvariantCulture))
    End Function

    Private Shared Sub SetDate(ByVal id As Integer, ByVal value As Date)
        SetValue(id, value.Ticks.ToString(CultureInfo.InvariantCulture))
    End Sub

    Private Shared Function GetRectangle(ByVal id As Integer) As Rectangle
        Return RectangleConverter.Extract(GetValue(id))
    End Function

    Private Shared Sub SetRectangle(ByVal id As Integer, ByVal value As Rectangle)
        SetValue(id, RectangleConverter.ToDBString(value))
    End Sub

    Private Shared Function GetStringArray(ByVal id As Integer) As String()
        Return StringArrayConverter.Extract(GetValue(id))
    End Function

    Private Shared Sub SetStringArray(ByVal id As Integer, ByVal value As String())
        SetValue(id, StringArrayConverter.ToDBString(value))
    End Sub

    Private Shared Function GetWindowState(ByVal id As Integer) As FormWindowState
        Return WindowStateConverter.Extract(GetValue(id))
    End Function

    Private Shared Sub SetWindowState(ByVal id As Integer, ByVal value As FormWindowState)
        SetValue(id, WindowStateConverter.ToDBString(value))
    End Sub

    ''' <summary>
    ''' Stored as "font#backcolor#forecolor": the font as "name,size,unit,style" (for example
    ''' "Courier New,8.25,3,1", unit 3 is points, style 1 bold) and each colour as "A;R;G;B".
    ''' </summary>
    Private Shared Function GetColoredFont(ByVal id As Integer) As ColoredFont
        Dim parts() As String = GetValue(id).Split("#"c)
        Dim fontParts() As String = parts(0).Split(","c)
        Dim n As Integer = fontParts.Length
        Dim name As String = String.Join(",", fontParts, 0, n - 3)
        Dim size As Single = Single.Parse(fontParts(n - 3), CultureInfo.InvariantCulture)
        Dim unit As GraphicsUnit = CType(Integer.Parse(fontParts(n - 2), CultureInfo.InvariantCulture), GraphicsUnit)
        Dim style As FontStyle = CType(Integer.Parse(fontParts(n - 1), CultureInfo.InvariantCulture), FontStyle)
        Return New ColoredFont(New Font(name, size, style, unit), ParseColor(parts(2)), ParseColor(parts(1)))
    End Function

    Private Shared Sub SetColoredFont(ByVal id As Integer, ByVal value As ColoredFont)
        Dim f As Font = value.Font
        SetValue(id, String.Format(CultureInfo.InvariantCulture, "{0},{1},{2},{3}#{4}#{5}", f.Name, f.Size, CInt(f.Unit), CInt(f.Style), ColorToString(value.Backcolor), ColorToString(value.Forecolor)))
    End Sub

    Private Shared Function ParseColor(ByVal value As String) As Color
        Dim argb() As String = value.Split(";"c)
        Return Color.FromArgb(Integer.Parse(argb(0), CultureInfo.InvariantCulture), Integer.Parse(argb(1), CultureInfo.InvariantCulture), _
                              Integer.Parse(argb(2), CultureInfo.InvariantCulture), Integer.Parse(argb(3), CultureInfo.InvariantCulture))
    End Function

    Private Shared Function ColorToString(ByVal value As Color) As String
        Return String.Format(CultureInfo.InvariantCulture, "{0};{1};{2};{3}", value.A, value.R, value.G, value.B)
    End Function
#End Region

    ''' <summary>The settings of the ProgStudio program, one group a property.</summary>
    Public NotInheritable Class ProgStudio
        Private Sub New()
        End Sub

        Public Shared ReadOnly Property Assembler() As AssemblerSettings = New AssemblerSettings

        Public Shared ReadOnly Property AtmelFlip() As AtmelFlipSettings = New AtmelFlipSettings

        Public Shared ReadOnly Property Bugs() As BugsSettings = New BugsSettings

        Public Shared ReadOnly Property BuildandRun() As BuildandRunSettings = New BuildandRunSettings

        Public Shared ReadOnly Property Compiler() As CompilerSettings = New CompilerSettings

        Public Shared ReadOnly Property Cypress() As CypressSettings = New CypressSettings

        Public Shared ReadOnly Property Debugger() As DebuggerSettings = New DebuggerSettings

        Public Shared ReadOnly Property Disassembler() As DisassemblerSettings = New DisassemblerSettings

        Public Shared ReadOnly Property Environment() As EnvironmentSettings = New EnvironmentSettings

        Public Shared ReadOnly Property Keil() As KeilSettings = New KeilSettings

        Public Shared ReadOnly Property License() As LicenseSettings = New LicenseSettings

        Public Shared ReadOnly Property Logging() As LoggingSettings = New LoggingSettings

        Public Shared ReadOnly Property ProjectandSystems() As ProjectandSystemsSettings = New ProjectandSystemsSettings

        Public Shared ReadOnly Property Projectmanager() As ProjectmanagerSettings = New ProjectmanagerSettings

        Public Shared ReadOnly Property Silabs() As SilabsSettings = New SilabsSettings

        Public Shared ReadOnly Property SourceEditor() As SourceEditorSettings = New SourceEditorSettings

        Public Shared ReadOnly Property Statistics() As StatisticsSettings = New StatisticsSettings

        Public Shared ReadOnly Property Surface() As SurfaceSettings = New SurfaceSettings

        ''' <summary>Setting 93, default "".</summary>
        Public Shared Property ExternalTools() As String()
            Get
                Return GetStringArray(93)
            End Get
            Set(ByVal value As String())
                SetStringArray(93, value)
            End Set
        End Property

        ''' <summary>The Assembler settings.</summary>
        Public NotInheritable Class AssemblerSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 146, default "0".</summary>
            Public Property ActionBeforeAssemble() As Integer
                Get
                    Return GetInteger(146)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(146, value)
                End Set
            End Property

            ''' <summary>Setting 142, default ".bin".</summary>
            Public Property BinaryExtention() As String
                Get
                    Return GetString(142)
                End Get
                Set(ByVal value As String)
                    SetString(142, value)
                End Set
            End Property

            ''' <summary>Setting 74, default "False".</summary>
            Public Property CreateBinaryOutput() As Boolean
                Get
                    Return GetBoolean(74)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(74, value)
                End Set
            End Property

            ''' <summary>Setting 187, default "False".</summary>
            Public Property CreateGlobalLabelOutput() As Boolean
                Get
                    Return GetBoolean(187)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(187, value)
                End Set
            End Property

            ''' <summary>Setting 54, default "True".</summary>
            Public Property CreateIntelHexOutput() As Boolean
                Get
                    Return GetBoolean(54)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(54, value)
                End Set
            End Property

            ''' <summary>Setting 75, default "False".</summary>
            Public Property CreateMotorolaSRecordOutput() As Boolean
                Get
                    Return GetBoolean(75)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(75, value)
                End Set
            End Property

            ''' <summary>Setting 140, default ".ihx".</summary>
            Public Property IntelHexExtention() As String
                Get
                    Return GetString(140)
                End Get
                Set(ByVal value As String)
                    SetString(140, value)
                End Set
            End Property

            ''' <summary>Setting 174, default "32".</summary>
            Public Property IntelHexRecordLength() As Integer
                Get
                    Return GetInteger(174)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(174, value)
                End Set
            End Property

            ''' <summary>Setting 141, default ".mhx".</summary>
            Public Property MotorolaExtention() As String
                Get
                    Return GetString(141)
                End Get
                Set(ByVal value As String)
                    SetString(141, value)
                End Set
            End Property

            ''' <summary>Setting 55, default "True".</summary>
            Public Property OpenOutputWindow() As Boolean
                Get
                    Return GetBoolean(55)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(55, value)
                End Set
            End Property

            ''' <summary>Setting 76, default "False".</summary>
            Public Property SetBinaryOutputToProgramSegementSize() As Boolean
                Get
                    Return GetBoolean(76)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(76, value)
                End Set
            End Property

            ''' <summary>Setting 56, default "True".</summary>
            Public Property SupportMovBitBit() As Boolean
                Get
                    Return GetBoolean(56)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(56, value)
                End Set
            End Property

        End Class

        ''' <summary>The AtmelFlip settings.</summary>
        Public NotInheritable Class AtmelFlipSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 27, default "True".</summary>
            Public Property ActionDelete() As Boolean
                Get
                    Return GetBoolean(27)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(27, value)
                End Set
            End Property

            ''' <summary>Setting 28, default "True".</summary>
            Public Property ActionEmptyTest() As Boolean
                Get
                    Return GetBoolean(28)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(28, value)
                End Set
            End Property

            ''' <summary>Setting 29, default "True".</summary>
            Public Property ActionProgram() As Boolean
                Get
                    Return GetBoolean(29)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(29, value)
                End Set
            End Property

            ''' <summary>Setting 30, default "True".</summary>
            Public Property ActionValidate() As Boolean
                Get
                    Return GetBoolean(30)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(30, value)
                End Set
            End Property

            ''' <summary>Setting 23, default "False".</summary>
            Public Property AutoISP() As Boolean
                Get
                    Return GetBoolean(23)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(23, value)
                End Set
            End Property

            ''' <summary>Setting 25, default "False".</summary>
            Public Property AutoStart() As Boolean
                Get
                    Return GetBoolean(25)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(25, value)
                End Set
            End Property

            ''' <summary>Setting 20, default "AT89C5114".</summary>
            Public Property Controller() As String
                Get
                    Return GetString(20)
                End Get
                Set(ByVal value As String)
                    SetString(20, value)
                End Set
            End Property

            ''' <summary>Setting 19, default "0".</summary>
            Public Property [Interface]() As Integer
                Get
                    Return GetInteger(19)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(19, value)
                End Set
            End Property

            ''' <summary>Setting 26, default "False".</summary>
            Public Property OneClickISP() As Boolean
                Get
                    Return GetBoolean(26)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(26, value)
                End Set
            End Property

            ''' <summary>Setting 33, default "True".</summary>
            Public Property PSENislowActive() As Boolean
                Get
                    Return GetBoolean(33)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(33, value)
                End Set
            End Property

            ''' <summary>Setting 175, default "False".</summary>
            Public Property PulseResetPin() As Boolean
                Get
                    Return GetBoolean(175)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(175, value)
                End Set
            End Property

            ''' <summary>Setting 24, default "0".</summary>
            Public Property ReadProtectionLevel() As Integer
                Get
                    Return GetInteger(24)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(24, value)
                End Set
            End Property

            ''' <summary>Setting 31, default "True".</summary>
            Public Property ResetisHighActive() As Boolean
                Get
                    Return GetBoolean(31)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(31, value)
                End Set
            End Property

            ''' <summary>Setting 32, default "False".</summary>
            Public Property SetBootloaderBit() As Boolean
                Get
                    Return GetBoolean(32)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(32, value)
                End Set
            End Property

            ''' <summary>Setting 35, default "0".</summary>
            Public Property StartAddress() As Integer
                Get
                    Return GetInteger(35)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(35, value)
                End Set
            End Property

            ''' <summary>Setting 22, default "0".</summary>
            Public Property V24Port() As Integer
                Get
                    Return GetInteger(22)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(22, value)
                End Set
            End Property

            ''' <summary>Setting 21, default "115200".</summary>
            Public Property V24Speed() As String
                Get
                    Return GetString(21)
                End Get
                Set(ByVal value As String)
                    SetString(21, value)
                End Set
            End Property

            ''' <summary>Setting 34, default "False".</summary>
            Public Property X2() As Boolean
                Get
                    Return GetBoolean(34)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(34, value)
                End Set
            End Property

        End Class

        ''' <summary>The Bugs settings.</summary>
        Public NotInheritable Class BugsSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 112, default "".</summary>
            Public Property ReporterEmail() As String
                Get
                    Return GetString(112)
                End Get
                Set(ByVal value As String)
                    SetString(112, value)
                End Set
            End Property

        End Class

        ''' <summary>The BuildandRun settings.</summary>
        Public NotInheritable Class BuildandRunSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 129, default "0".</summary>
            Public Property ActionBeforeBuild() As Integer
                Get
                    Return GetInteger(129)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(129, value)
                End Set
            End Property

            ''' <summary>Setting 131, default "0".</summary>
            Public Property ActionBeforeRunIfBuildFailed() As Integer
                Get
                    Return GetInteger(131)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(131, value)
                End Set
            End Property

            ''' <summary>Setting 130, default "0".</summary>
            Public Property ActionBeforeRunIfProjectIsOutOfDate() As Integer
                Get
                    Return GetInteger(130)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(130, value)
                End Set
            End Property

        End Class

        ''' <summary>The Compiler settings.</summary>
        Public NotInheritable Class CompilerSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 57, default "True".</summary>
            Public Property CompileInBackground() As Boolean
                Get
                    Return GetBoolean(57)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(57, value)
                End Set
            End Property

            ''' <summary>Setting 110, default "".</summary>
            Public Property IncludeDirs() As String()
                Get
                    Return GetStringArray(110)
                End Get
                Set(ByVal value As String())
                    SetStringArray(110, value)
                End Set
            End Property

            ''' <summary>Setting 78, default "False".</summary>
            Public Property ShowProfilingInfo() As Boolean
                Get
                    Return GetBoolean(78)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(78, value)
                End Set
            End Property

        End Class

        ''' <summary>The Cypress settings.</summary>
        Public NotInheritable Class CypressSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 89, default "True".</summary>
            Public Property BuildBeforeLoad() As Boolean
                Get
                    Return GetBoolean(89)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(89, value)
                End Set
            End Property

            ''' <summary>Setting 79, default "False".</summary>
            Public Property ProgrammEEProm() As Boolean
                Get
                    Return GetBoolean(79)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(79, value)
                End Set
            End Property

        End Class

        ''' <summary>The Debugger settings.</summary>
        Public NotInheritable Class DebuggerSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 170, default "2".</summary>
            Public Property BaseExternalRamWindow() As Integer
                Get
                    Return GetInteger(170)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(170, value)
                End Set
            End Property

            ''' <summary>Setting 168, default "1".</summary>
            Public Property BaseLocalsWindow() As Integer
                Get
                    Return GetInteger(168)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(168, value)
                End Set
            End Property

            ''' <summary>Setting 169, default "1".</summary>
            Public Property BaseRamWindow() As Integer
                Get
                    Return GetInteger(169)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(169, value)
                End Set
            End Property

            ''' <summary>Setting 165, default "1".</summary>
            Public Property BaseWatch1Window() As Integer
                Get
                    Return GetInteger(165)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(165, value)
                End Set
            End Property

            ''' <summary>Setting 166, default "1".</summary>
            Public Property BaseWatch2Window() As Integer
                Get
                    Return GetInteger(166)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(166, value)
                End Set
            End Property

            ''' <summary>Setting 167, default "1".</summary>
            Public Property BaseWatch3Window() As Integer
                Get
                    Return GetInteger(167)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(167, value)
                End Set
            End Property

            ''' <summary>Setting 37, default "False".</summary>
            Public Property EditAndContinue() As Boolean
                Get
                    Return GetBoolean(37)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(37, value)
                End Set
            End Property

            ''' <summary>Setting 36, default "100".</summary>
            Public Property RefreshInterval() As Integer
                Get
                    Return GetInteger(36)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(36, value)
                End Set
            End Property

            ''' <summary>Setting 39, default "False".</summary>
            Public Property ShowLeadingZeros() As Boolean
                Get
                    Return GetBoolean(39)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(39, value)
                End Set
            End Property

            ''' <summary>Setting 40, default "True".</summary>
            Public Property UpdateEditor() As Boolean
                Get
                    Return GetBoolean(40)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(40, value)
                End Set
            End Property

            ''' <summary>Setting 38, default "True".</summary>
            Public Property UpdateMonitor() As Boolean
                Get
                    Return GetBoolean(38)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(38, value)
                End Set
            End Property

            ''' <summary>Setting 41, default "True".</summary>
            Public Property UpdateRAMWindow() As Boolean
                Get
                    Return GetBoolean(41)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(41, value)
                End Set
            End Property

            ''' <summary>Setting 42, default "True".</summary>
            Public Property UpdateWatchlists() As Boolean
                Get
                    Return GetBoolean(42)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(42, value)
                End Set
            End Property

            ''' <summary>Setting 43, default "True".</summary>
            Public Property UpdateXRAM() As Boolean
                Get
                    Return GetBoolean(43)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(43, value)
                End Set
            End Property

        End Class

        ''' <summary>The Disassembler settings.</summary>
        Public NotInheritable Class DisassemblerSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 84, default "".</summary>
            Public Property PathToD52() As String
                Get
                    Return GetString(84)
                End Get
                Set(ByVal value As String)
                    SetString(84, value)
                End Set
            End Property

            ''' <summary>Setting 114, default "".</summary>
            Public Property PathToDIS8051() As String
                Get
                    Return GetString(114)
                End Get
                Set(ByVal value As String)
                    SetString(114, value)
                End Set
            End Property

        End Class

        ''' <summary>The Environment settings.</summary>
        Public NotInheritable Class EnvironmentSettings
            Friend Sub New()
            End Sub

            Public ReadOnly Property Documents() As DocumentsSettings = New DocumentsSettings

            ''' <summary>Setting 88, default "False".</summary>
            Public Property CheckForUpdatesOnStartup() As Boolean
                Get
                    Return GetBoolean(88)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(88, value)
                End Set
            End Property

            ''' <summary>Setting 18, default "False".</summary>
            Public Property GodMode() As Boolean
                Get
                    Return GetBoolean(18)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(18, value)
                End Set
            End Property

            ''' <summary>The Documents settings.</summary>
            Public NotInheritable Class DocumentsSettings
                Friend Sub New()
                End Sub

                ''' <summary>Setting 100, default "True".</summary>
                Public Property AutoLoadExternalModifications() As Boolean
                    Get
                        Return GetBoolean(100)
                    End Get
                    Set(ByVal value As Boolean)
                        SetBoolean(100, value)
                    End Set
                End Property

                ''' <summary>Setting 99, default "True".</summary>
                Public Property CheckForExternalModifications() As Boolean
                    Get
                        Return GetBoolean(99)
                    End Get
                    Set(ByVal value As Boolean)
                        SetBoolean(99, value)
                    End Set
                End Property

            End Class

        End Class

        ''' <summary>The Keil settings.</summary>
        Public NotInheritable Class KeilSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 87, default "False".</summary>
            Public Property C51Debug() As Boolean
                Get
                    Return GetBoolean(87)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(87, value)
                End Set
            End Property

            ''' <summary>Setting 155, default "0".</summary>
            Public Property C51Output() As Integer
                Get
                    Return GetInteger(155)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(155, value)
                End Set
            End Property

            ''' <summary>Setting 104, default "".</summary>
            Public Property KeilC51Path() As String
                Get
                    Return GetString(104)
                End Get
                Set(ByVal value As String)
                    SetString(104, value)
                End Set
            End Property

            ''' <summary>Setting 85, default "0".</summary>
            Public Property OptimizeLevel() As Integer
                Get
                    Return GetInteger(85)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(85, value)
                End Set
            End Property

        End Class

        ''' <summary>The License settings.</summary>
        Public NotInheritable Class LicenseSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 106, default "".</summary>
            Public Property ActivationKey() As String
                Get
                    Return GetString(106)
                End Get
                Set(ByVal value As String)
                    SetString(106, value)
                End Set
            End Property

            ''' <summary>Setting 108, default "".</summary>
            Public Property Company() As String
                Get
                    Return GetString(108)
                End Get
                Set(ByVal value As String)
                    SetString(108, value)
                End Set
            End Property

            ''' <summary>Setting 107, default "".</summary>
            Public Property Licensee() As String
                Get
                    Return GetString(107)
                End Get
                Set(ByVal value As String)
                    SetString(107, value)
                End Set
            End Property

            ''' <summary>Setting 105, default "".</summary>
            Public Property ProductKey() As String
                Get
                    Return GetString(105)
                End Get
                Set(ByVal value As String)
                    SetString(105, value)
                End Set
            End Property

        End Class

        ''' <summary>The Logging settings.</summary>
        Public NotInheritable Class LoggingSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 177, default "False".</summary>
            Public Property Enabled() As Boolean
                Get
                    Return GetBoolean(177)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(177, value)
                End Set
            End Property

            ''' <summary>Setting 178, default "%USERPROFILE%\Bridalio\logs".</summary>
            Public Property Folder() As String
                Get
                    Return GetString(178)
                End Get
                Set(ByVal value As String)
                    SetString(178, value)
                End Set
            End Property

            ''' <summary>Setting 181, default "False".</summary>
            Public Property IncludeDebugMessages() As Boolean
                Get
                    Return GetBoolean(181)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(181, value)
                End Set
            End Property

        End Class

        ''' <summary>The ProjectandSystems settings.</summary>
        Public NotInheritable Class ProjectandSystemsSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 164, default "5".</summary>
            Public Property AutoSaveIntervall() As Integer
                Get
                    Return GetInteger(164)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(164, value)
                End Set
            End Property

            ''' <summary>Setting 101, default "True".</summary>
            Public Property Autosave() As Boolean
                Get
                    Return GetBoolean(101)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(101, value)
                End Set
            End Property

        End Class

        ''' <summary>The Projectmanager settings.</summary>
        Public NotInheritable Class ProjectmanagerSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 17, default "True".</summary>
            Public Property AutoloadLastProject() As Boolean
                Get
                    Return GetBoolean(17)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(17, value)
                End Set
            End Property

            ''' <summary>Setting 113, default "".</summary>
            Public Property DefaultProjectPath() As String
                Get
                    Return GetString(113)
                End Get
                Set(ByVal value As String)
                    SetString(113, value)
                End Set
            End Property

            ''' <summary>Setting 77, default "".</summary>
            Public Property LastProjectPath() As String
                Get
                    Return GetString(77)
                End Get
                Set(ByVal value As String)
                    SetString(77, value)
                End Set
            End Property

            ''' <summary>Setting 73, default "True".</summary>
            Public Property ShowTooltipps() As Boolean
                Get
                    Return GetBoolean(73)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(73, value)
                End Set
            End Property

            ''' <summary>Setting 132, default "True".</summary>
            Public Property TryToLoadMain() As Boolean
                Get
                    Return GetBoolean(132)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(132, value)
                End Set
            End Property

        End Class

        ''' <summary>The Silabs settings.</summary>
        Public NotInheritable Class SilabsSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 128, default "True".</summary>
            Public Property BuildBeforeISP() As Boolean
                Get
                    Return GetBoolean(128)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(128, value)
                End Set
            End Property

            ''' <summary>Setting 117, default "0".</summary>
            Public Property [Interface]() As Integer
                Get
                    Return GetInteger(117)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(117, value)
                End Set
            End Property

        End Class

        ''' <summary>The SourceEditor settings.</summary>
        Public NotInheritable Class SourceEditorSettings
            Friend Sub New()
            End Sub

            Public ReadOnly Property Styles() As StylesSettings = New StylesSettings

            ''' <summary>Setting 48, default "True".</summary>
            Public Property AutoCorrectCase() As Boolean
                Get
                    Return GetBoolean(48)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(48, value)
                End Set
            End Property

            ''' <summary>Setting 139, default "1".</summary>
            Public Property ColumnNumberBase() As Integer
                Get
                    Return GetInteger(139)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(139, value)
                End Set
            End Property

            ''' <summary>Setting 53, default "False".</summary>
            Public Property ConvertTabsToWhitespace() As Boolean
                Get
                    Return GetBoolean(53)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(53, value)
                End Set
            End Property

            ''' <summary>Setting 138, default "1".</summary>
            Public Property LineNumberBase() As Integer
                Get
                    Return GetInteger(138)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(138, value)
                End Set
            End Property

            ''' <summary>Setting 45, default "True".</summary>
            Public Property MarkCurrentLine() As Boolean
                Get
                    Return GetBoolean(45)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(45, value)
                End Set
            End Property

            ''' <summary>Setting 46, default "True".</summary>
            Public Property MarkModifiedLines() As Boolean
                Get
                    Return GetBoolean(46)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(46, value)
                End Set
            End Property

            ''' <summary>Setting 47, default "True".</summary>
            Public Property ShowContentDividers() As Boolean
                Get
                    Return GetBoolean(47)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(47, value)
                End Set
            End Property

            ''' <summary>Setting 44, default "True".</summary>
            Public Property ShowLineNumbers() As Boolean
                Get
                    Return GetBoolean(44)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(44, value)
                End Set
            End Property

            ''' <summary>Setting 49, default "False".</summary>
            Public Property ShowTabs() As Boolean
                Get
                    Return GetBoolean(49)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(49, value)
                End Set
            End Property

            ''' <summary>Setting 50, default "False".</summary>
            Public Property ShowWhitespace() As Boolean
                Get
                    Return GetBoolean(50)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(50, value)
                End Set
            End Property

            ''' <summary>Setting 52, default "4".</summary>
            Public Property TabWidth() As Integer
                Get
                    Return GetInteger(52)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(52, value)
                End Set
            End Property

            ''' <summary>Setting 51, default "False".</summary>
            Public Property WordWrap() As Boolean
                Get
                    Return GetBoolean(51)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(51, value)
                End Set
            End Property

            ''' <summary>The Styles settings.</summary>
            Public NotInheritable Class StylesSettings
                Friend Sub New()
                End Sub

                ''' <summary>Setting 63, default "Courier New,8.25,3,1#255;255;255;255#255;128;64;0".</summary>
                Public Property AssemblerKeyword() As ColoredFont
                    Get
                        Return GetColoredFont(63)
                    End Get
                    Set(ByVal value As ColoredFont)
                        SetColoredFont(63, value)
                    End Set
                End Property

                ''' <summary>Setting 67, default "Courier New,8.25,3,0#255;255;255;255#255;0;128;0".</summary>
                Public Property Comment() As ColoredFont
                    Get
                        Return GetColoredFont(67)
                    End Get
                    Set(ByVal value As ColoredFont)
                        SetColoredFont(67, value)
                    End Set
                End Property

                ''' <summary>Setting 68, default "Courier New,8.25,3,0#255;255;255;255#255;0;128;0".</summary>
                Public Property CommentDelimiter() As ColoredFont
                    Get
                        Return GetColoredFont(68)
                    End Get
                    Set(ByVal value As ColoredFont)
                        SetColoredFont(68, value)
                    End Set
                End Property

                ''' <summary>Setting 66, default "Courier New,8.25,3,0#255;255;255;255#255;0;128;128".</summary>
                Public Property Directive() As ColoredFont
                    Get
                        Return GetColoredFont(66)
                    End Get
                    Set(ByVal value As ColoredFont)
                        SetColoredFont(66, value)
                    End Set
                End Property

                ''' <summary>Setting 62, default "Courier New,8.25,3,0#255;255;255;255#255;0;128;255".</summary>
                Public Property Keyword() As ColoredFont
                    Get
                        Return GetColoredFont(62)
                    End Get
                    Set(ByVal value As ColoredFont)
                        SetColoredFont(62, value)
                    End Set
                End Property

                ''' <summary>Setting 65, default "Courier New,8.25,3,0#255;255;255;255#255;255;0;0".</summary>
                Public Property Label() As ColoredFont
                    Get
                        Return GetColoredFont(65)
                    End Get
                    Set(ByVal value As ColoredFont)
                        SetColoredFont(65, value)
                    End Set
                End Property

                ''' <summary>Setting 61, default "Courier New,8.25,3,0#255;255;255;255#255;0;0;0".</summary>
                Public Property NormalText() As ColoredFont
                    Get
                        Return GetColoredFont(61)
                    End Get
                    Set(ByVal value As ColoredFont)
                        SetColoredFont(61, value)
                    End Set
                End Property

                ''' <summary>Setting 64, default "Courier New,8.25,3,0#255;255;255;255#255;0;0;0".</summary>
                Public Property [Operator]() As ColoredFont
                    Get
                        Return GetColoredFont(64)
                    End Get
                    Set(ByVal value As ColoredFont)
                        SetColoredFont(64, value)
                    End Set
                End Property

                ''' <summary>Setting 69, default "Courier New,8.25,3,0#255;255;255;255#255;0;128;0".</summary>
                Public Property URLInComment() As ColoredFont
                    Get
                        Return GetColoredFont(69)
                    End Get
                    Set(ByVal value As ColoredFont)
                        SetColoredFont(69, value)
                    End Set
                End Property

            End Class

        End Class

        ''' <summary>The Statistics settings.</summary>
        Public NotInheritable Class StatisticsSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 109, default "633335862170268400".</summary>
            Public Property FirstProgramStart() As Date
                Get
                    Return GetDate(109)
                End Get
                Set(ByVal value As Date)
                    SetDate(109, value)
                End Set
            End Property

            ''' <summary>Setting 118, default "633353881944670870".</summary>
            Public Property LastProgramStart() As Date
                Get
                    Return GetDate(118)
                End Get
                Set(ByVal value As Date)
                    SetDate(118, value)
                End Set
            End Property

        End Class

        ''' <summary>The Surface settings.</summary>
        Public NotInheritable Class SurfaceSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 72, default "".</summary>
            Public Property DockingLayout() As String
                Get
                    Return GetString(72)
                End Get
                Set(ByVal value As String)
                    SetString(72, value)
                End Set
            End Property

            ''' <summary>Setting 59, default "Automatic".</summary>
            Public Property Language() As String
                Get
                    Return GetString(59)
                End Get
                Set(ByVal value As String)
                    SetString(59, value)
                End Set
            End Property

            ''' <summary>Setting 80, default "0;0;0;0".</summary>
            Public Property LastWindowBounds() As Rectangle
                Get
                    Return GetRectangle(80)
                End Get
                Set(ByVal value As Rectangle)
                    SetRectangle(80, value)
                End Set
            End Property

            ''' <summary>Setting 81, default "Normal".</summary>
            Public Property LastWindowState() As FormWindowState
                Get
                    Return GetWindowState(81)
                End Get
                Set(ByVal value As FormWindowState)
                    SetWindowState(81, value)
                End Set
            End Property

            ''' <summary>Setting 58, default "10".</summary>
            Public Property RecentFileCount() As Integer
                Get
                    Return GetInteger(58)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(58, value)
                End Set
            End Property

            ''' <summary>Setting 91, default "".</summary>
            Public Property RecentFiles() As String()
                Get
                    Return GetStringArray(91)
                End Get
                Set(ByVal value As String())
                    SetStringArray(91, value)
                End Set
            End Property

            ''' <summary>Setting 95, default "10".</summary>
            Public Property RecentProjectCount() As Integer
                Get
                    Return GetInteger(95)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(95, value)
                End Set
            End Property

            ''' <summary>Setting 92, default "".</summary>
            Public Property RecentProjects() As String()
                Get
                    Return GetStringArray(92)
                End Get
                Set(ByVal value As String())
                    SetStringArray(92, value)
                End Set
            End Property

            ''' <summary>Setting 16, default "True".</summary>
            Public Property RestoreLayoutAfterRestart() As Boolean
                Get
                    Return GetBoolean(16)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(16, value)
                End Set
            End Property

            ''' <summary>Setting 14, default "True".</summary>
            Public Property ShowStartpage() As Boolean
                Get
                    Return GetBoolean(14)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(14, value)
                End Set
            End Property

            ''' <summary>Setting 15, default "True".</summary>
            Public Property ShowStatusbar() As Boolean
                Get
                    Return GetBoolean(15)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(15, value)
                End Set
            End Property

            ''' <summary>Setting 71, default "0".</summary>
            Public Property ThemeNumber() As Integer
                Get
                    Return GetInteger(71)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(71, value)
                End Set
            End Property

        End Class

    End Class

    ''' <summary>The settings of the ProgExpress program, one group a property.</summary>
    Public NotInheritable Class ProgExpress
        Private Sub New()
        End Sub

        Public Shared ReadOnly Property AutoLoadAndSave() As AutoLoadAndSaveSettings = New AutoLoadAndSaveSettings

        Public Shared ReadOnly Property OperatorMode() As OperatorModeSettings = New OperatorModeSettings

        Public Shared ReadOnly Property Other() As OtherSettings = New OtherSettings

        Public Shared ReadOnly Property Windows() As WindowsSettings = New WindowsSettings

        ''' <summary>Setting 149, default "".</summary>
        Public Shared Property AdditionalLicences() As String()
            Get
                Return GetStringArray(149)
            End Get
            Set(ByVal value As String())
                SetStringArray(149, value)
            End Set
        End Property

        ''' <summary>Setting 123, default "True".</summary>
        Public Shared Property CustomWindowDecoration() As Boolean
            Get
                Return GetBoolean(123)
            End Get
            Set(ByVal value As Boolean)
                SetBoolean(123, value)
            End Set
        End Property

        ''' <summary>Setting 162, default "".</summary>
        Public Shared Property ReporterGUID() As String
            Get
                Return GetString(162)
            End Get
            Set(ByVal value As String)
                SetString(162, value)
            End Set
        End Property

        ''' <summary>The AutoLoadAndSave settings.</summary>
        Public NotInheritable Class AutoLoadAndSaveSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 125, default "0".</summary>
            Public Property AutoLoadOption() As Integer
                Get
                    Return GetInteger(125)
                End Get
                Set(ByVal value As Integer)
                    SetInteger(125, value)
                End Set
            End Property

            ''' <summary>Setting 126, default "".</summary>
            Public Property AutoLoadProjectPath() As String
                Get
                    Return GetString(126)
                End Get
                Set(ByVal value As String)
                    SetString(126, value)
                End Set
            End Property

            ''' <summary>Setting 152, default "False".</summary>
            Public Property AutoSaveProject() As Boolean
                Get
                    Return GetBoolean(152)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(152, value)
                End Set
            End Property

        End Class

        ''' <summary>The OperatorMode settings.</summary>
        Public NotInheritable Class OperatorModeSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 124, default "False".</summary>
            Public Property ActivateOpModeOnStartup() As Boolean
                Get
                    Return GetBoolean(124)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(124, value)
                End Set
            End Property

            ''' <summary>Setting 122, default "False".</summary>
            Public Property LockByPasswordActiv() As Boolean
                Get
                    Return GetBoolean(122)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(122, value)
                End Set
            End Property

            ''' <summary>Setting 119, default "False".</summary>
            Public Property LockIsActivated() As Boolean
                Get
                    Return GetBoolean(119)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(119, value)
                End Set
            End Property

            ''' <summary>Setting 120, default "False".</summary>
            Public Property LockModeSelection() As Boolean
                Get
                    Return GetBoolean(120)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(120, value)
                End Set
            End Property

            ''' <summary>Setting 121, default "".</summary>
            Public Property LockPasswordHash() As String
                Get
                    Return GetString(121)
                End Get
                Set(ByVal value As String)
                    SetString(121, value)
                End Set
            End Property

        End Class

        ''' <summary>The Other settings.</summary>
        Public NotInheritable Class OtherSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 136, default "False".</summary>
            Public Property AutomaticSoftwareUpdates() As Boolean
                Get
                    Return GetBoolean(136)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(136, value)
                End Set
            End Property

            ''' <summary>Setting 158, default "".</summary>
            Public Property Language() As String
                Get
                    Return GetString(158)
                End Get
                Set(ByVal value As String)
                    SetString(158, value)
                End Set
            End Property

            ''' <summary>Setting 137, default "False".</summary>
            Public Property UserAlreadyAskedForAutomaticSoftwareUpdates() As Boolean
                Get
                    Return GetBoolean(137)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(137, value)
                End Set
            End Property

            ''' <summary>Setting 154, default "".</summary>
            Public Property WorkDirectoryPath() As String
                Get
                    Return GetString(154)
                End Get
                Set(ByVal value As String)
                    SetString(154, value)
                End Set
            End Property

            ''' <summary>Setting 150, default "False".</summary>
            Public Property WorkDirectoryUsed() As Boolean
                Get
                    Return GetBoolean(150)
                End Get
                Set(ByVal value As Boolean)
                    SetBoolean(150, value)
                End Set
            End Property

        End Class

        ''' <summary>The Windows settings.</summary>
        Public NotInheritable Class WindowsSettings
            Friend Sub New()
            End Sub

            ''' <summary>Setting 82, default "0;0;0;0".</summary>
            Public Property MainFormRectangle() As Rectangle
                Get
                    Return GetRectangle(82)
                End Get
                Set(ByVal value As Rectangle)
                    SetRectangle(82, value)
                End Set
            End Property

        End Class

    End Class
End Class
