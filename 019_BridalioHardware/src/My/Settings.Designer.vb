' The user settings of Bridalio.Hardware (written in the form of the Visual Studio settings
' designer): the global programmer settings and the last-used lists.
Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("255")>
        Public Property FillUnusedBytesWith() As Byte
            Get
                Return CType(Me("FillUnusedBytesWith"), Byte)
            End Get
            Set(value As Byte)
                Me("FillUnusedBytesWith") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1")>
        Public Property VerifyNum() As Long
            Get
                Return CType(Me("VerifyNum"), Long)
            End Get
            Set(value As Long)
                Me("VerifyNum") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property MirrorBufferDataOnHigherChipAddressLines() As Boolean
            Get
                Return CType(Me("MirrorBufferDataOnHigherChipAddressLines"), Boolean)
            End Get
            Set(value As Boolean)
                Me("MirrorBufferDataOnHigherChipAddressLines") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property ByteOrderAt16BitChips() As Integer
            Get
                Return CType(Me("ByteOrderAt16BitChips"), Integer)
            End Get
            Set(value As Integer)
                Me("ByteOrderAt16BitChips") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property RunVerifyMin() As Boolean
            Get
                Return CType(Me("RunVerifyMin"), Boolean)
            End Get
            Set(value As Boolean)
                Me("RunVerifyMin") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property RunVerifyNominal() As Boolean
            Get
                Return CType(Me("RunVerifyNominal"), Boolean)
            End Get
            Set(value As Boolean)
                Me("RunVerifyNominal") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property RunVerifyMax() As Boolean
            Get
                Return CType(Me("RunVerifyMax"), Boolean)
            End Get
            Set(value As Boolean)
                Me("RunVerifyMax") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property TestPinContacts() As Boolean
            Get
                Return CType(Me("TestPinContacts"), Boolean)
            End Get
            Set(value As Boolean)
                Me("TestPinContacts") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property OverCurrentMonitoring() As Boolean
            Get
                Return CType(Me("OverCurrentMonitoring"), Boolean)
            End Get
            Set(value As Boolean)
                Me("OverCurrentMonitoring") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property CalculateChipChecksums() As Boolean
            Get
                Return CType(Me("CalculateChipChecksums"), Boolean)
            End Get
            Set(value As Boolean)
                Me("CalculateChipChecksums") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property PlaySoundProcessFinished() As Boolean
            Get
                Return CType(Me("PlaySoundProcessFinished"), Boolean)
            End Get
            Set(value As Boolean)
                Me("PlaySoundProcessFinished") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Sounds\Plop.wav")>
        Public Property SoundProcessFinishedPath() As String
            Get
                Return CType(Me("SoundProcessFinishedPath"), String)
            End Get
            Set(value As String)
                Me("SoundProcessFinishedPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property PlaySoundProcessFailed() As Boolean
            Get
                Return CType(Me("PlaySoundProcessFailed"), Boolean)
            End Get
            Set(value As Boolean)
                Me("PlaySoundProcessFailed") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Sounds\Error1.wav")>
        Public Property SoundProcessFailedPath() As String
            Get
                Return CType(Me("SoundProcessFailedPath"), String)
            End Get
            Set(value As String)
                Me("SoundProcessFailedPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property WorkDirectoryUsed() As Boolean
            Get
                Return CType(Me("WorkDirectoryUsed"), Boolean)
            End Get
            Set(value As Boolean)
                Me("WorkDirectoryUsed") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property WorkDirectoryPath() As String
            Get
                Return CType(Me("WorkDirectoryPath"), String)
            End Get
            Set(value As String)
                Me("WorkDirectoryPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property MsgWarningChipPositionSpecial() As Boolean
            Get
                Return CType(Me("MsgWarningChipPositionSpecial"), Boolean)
            End Get
            Set(value As Boolean)
                Me("MsgWarningChipPositionSpecial") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property MsgWarningFileSize() As Boolean
            Get
                Return CType(Me("MsgWarningFileSize"), Boolean)
            End Get
            Set(value As Boolean)
                Me("MsgWarningFileSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()>
        Public Property LastUsedProjects() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("LastUsedProjects"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set(value As Global.System.Collections.Specialized.StringCollection)
                Me("LastUsedProjects") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()>
        Public Property LastUsedFiles() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("LastUsedFiles"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set(value As Global.System.Collections.Specialized.StringCollection)
                Me("LastUsedFiles") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()>
        Public Property LastUsedChips() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("LastUsedChips"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set(value As Global.System.Collections.Specialized.StringCollection)
                Me("LastUsedChips") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.Bridalio.Hardware.My.MySettings
            Get
                Return Global.Bridalio.Hardware.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
