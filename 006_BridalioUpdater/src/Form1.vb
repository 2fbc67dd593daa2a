Imports System.Net
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.IO
Imports System.Security
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Public Class Form1
#Region "Private Member"
    ''' <summary>
    ''' Name of the ini file, in which 
    ''' informations about the shadow copy
    ''' are stored.
    ''' </summary>
    Const MyIniFileName As String = "bxupdater.ini"
    ''' <summary>
    ''' Shared dictionary used to load language files.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Lang As LanguageTable
    ''' <summary>
    ''' The tren update flag defines the way how the functionality will be
    ''' performed when launching. If this member is true, no user interaction
    ''' is necessary by default. A user can overwrite this by passing command
    ''' switches.
    ''' </summary>     
    Dim _mySilentFlag As Boolean = False
    ''' <summary>
    '''  If true, the shadow copy procedure will be disabled.
    ''' </summary>
    Dim _disableShadowCopy As Boolean
    ''' <summary>
    ''' Sets the updater to a given version. This field
    ''' is set by command switch 'version=X.X.X.X'
    ''' </summary>
    ''' <remarks></remarks>
    Dim _myExternalGivenVersion As Version

    Private Enum UpdateState
        None
        LoadingUpdateInfo
        AlreadyUpToDate
        ReadyToDownloadSetup
        LoadingSetup
        ValidateSetup
        ValidateSetupFailed
        ReadyToInstallUpdate
        LoadingChangelog
        Installing
        SetupComplete
        NoUpdateableProgramFound
        CheckingServerConnection
    End Enum
    Dim _myState As UpdateState
    ''' <summary>
    ''' Deterimens the state of the application and controls the
    ''' visibility of the elements in the dialog.
    ''' </summary>
    Private Property State As UpdateState
        Get
            Return _myState
        End Get
        Set(ByVal value As UpdateState)
            If _myState <> value Then
                _myState = value
                OnStateChanged()
            End If
        End Set
    End Property
    Private Sub OnStateChanged()
        Select Case State
            Case UpdateState.None
                HeadlineLabel.Text = Lang.GetString(BxUpdaterStringID.SoftwareUpdate)
                MultifunctionButtonButton.Tag = Nothing
                MultifunctionButtonButton.Enabled = True
                MultifunctionButtonButton.Visible = True

                LinkLabel1.Visible = True
                LinkLabel1.Enabled = True
                LinkLabel1.Text = Lang.GetString(BxUpdaterStringID.ShowProxySettings)
                MultifunctionButtonButton.Text = Lang.GetString(BxUpdaterStringID.CheckForUpdates)
                FilesizeLabel.Text = Lang.GetString(BxUpdaterStringID.FileSize) + ":"
                DescriptionLabel.Text = Lang.GetString(BxUpdaterStringID.Description)

                ProgressBar1.Visible = False
                ProgressLabel.Visible = False
                ChangelogLinkLabel.Visible = False

            Case UpdateState.NoUpdateableProgramFound
                MultifunctionButtonButton.Tag = "Close"
                LinkLabel1.Visible = False
                HeadlineLabel.Text = Lang.GetString(BxUpdaterStringID.ProductIsNotUpdateable)
                MultifunctionButtonButton.Text = Lang.GetString(BxUpdaterStringID.Close)
                CurrentVersionLabel.Visible = False
                InstalledVersionLabel.Visible = False
                ProductNameLabel.Visible = False
                DescriptionLabel.Visible = False
                FilesizeLabel.Visible = False
                ProgressBar1.Visible = False
                ProgressLabel.Visible = False
                ChangelogLinkLabel.Visible = False
            Case UpdateState.ValidateSetup
                MultifunctionButtonButton.Visible = False
                MultifunctionButtonButton.Enabled = False
                ProgressBar1.Style = ProgressBarStyle.Marquee
                HeadlineLabel.Text = Lang.GetString(BxUpdaterStringID.ASoftwareUpdateIsAvailable)
                ProgressLabel.Text = Lang.GetString(BxUpdaterStringID.ValidatingSetup)
                ProgressBar1.Visible = True
                ProgressLabel.Visible = True
                ChangelogLinkLabel.Visible = False
            Case UpdateState.ValidateSetupFailed
                MultifunctionButtonButton.Visible = True
                MultifunctionButtonButton.Enabled = True
                MultifunctionButtonButton.Tag = "Download and Install Updates"
                MultifunctionButtonButton.Text = Lang.GetString(BxUpdaterStringID.Retry)

                ProgressBar1.Visible = False
                ProgressLabel.Visible = False

                LinkLabel1.Visible = True
                LinkLabel1.Enabled = True
                ChangelogLinkLabel.Visible = False
            Case UpdateState.ReadyToDownloadSetup
                MultifunctionButtonButton.Visible = True
                MultifunctionButtonButton.Enabled = True
                MultifunctionButtonButton.Tag = "Download and Install Updates"
                MultifunctionButtonButton.Text = Lang.GetString(BxUpdaterStringID.DownloadAndInstall)

                HeadlineLabel.Text = Lang.GetString(BxUpdaterStringID.ASoftwareUpdateIsAvailable)

                ProgressBar1.Visible = False
                ProgressLabel.Visible = False

                LinkLabel1.Visible = True
                LinkLabel1.Enabled = True
                ChangelogLinkLabel.Visible = True
            Case UpdateState.ReadyToInstallUpdate
                MultifunctionButtonButton.Visible = True
                MultifunctionButtonButton.Enabled = True
                MultifunctionButtonButton.Tag = "Install Update"
                MultifunctionButtonButton.Text = Lang.GetString(BxUpdaterStringID.InstallUpdate)

                HeadlineLabel.Text = Lang.GetString(BxUpdaterStringID.TheUpdateIsReadyToInstall)

                LinkLabel1.Visible = False

                ProgressBar1.Visible = False
                ProgressLabel.Visible = False

                ChangelogLinkLabel.Visible = True

                Me.CloseProxySettingDrawer()
            Case UpdateState.LoadingChangelog
                MultifunctionButtonButton.Visible = True
                MultifunctionButtonButton.Enabled = True
                MultifunctionButtonButton.Tag = "Cancel"
                MultifunctionButtonButton.Text = Lang.GetString(BxUpdaterStringID.AbortDownload)
                ProgressLabel.Text = Lang.GetString(BxUpdaterStringID.InitializeDownloadOfChangelog)
                LinkLabel1.Enabled = False
                LinkLabel1.Visible = False

                ProgressBar1.Style = ProgressBarStyle.Continuous
                ProgressBar1.Value = 0
                ProgressBar1.Visible = True
                ProgressLabel.Visible = True
                ChangelogLinkLabel.Visible = False

                Me.CloseProxySettingDrawer()
            Case UpdateState.LoadingSetup
                MultifunctionButtonButton.Visible = True
                MultifunctionButtonButton.Enabled = True
                MultifunctionButtonButton.Tag = "Cancel"
                MultifunctionButtonButton.Text = Lang.GetString(BxUpdaterStringID.AbortDownload)

                LinkLabel1.Enabled = False
                LinkLabel1.Visible = False

                ProgressBar1.Style = ProgressBarStyle.Continuous
                ProgressBar1.Value = 0
                ProgressBar1.Visible = True
                ProgressLabel.Visible = True

                ChangelogLinkLabel.Visible = False

                Me.CloseProxySettingDrawer()
            Case UpdateState.SetupComplete
                MultifunctionButtonButton.Visible = True
                MultifunctionButtonButton.Enabled = True
                MultifunctionButtonButton.Tag = "Close"
                MultifunctionButtonButton.Text = Lang.GetString(BxUpdaterStringID.Close)
                HeadlineLabel.Text = Lang.GetString(BxUpdaterStringID.TheSoftwareIsUpToDate)

                ProgressBar1.Visible = False
                ProgressLabel.Visible = False
                ChangelogLinkLabel.Visible = False
            Case UpdateState.LoadingUpdateInfo
                MultifunctionButtonButton.Enabled = False
                MultifunctionButtonButton.Visible = True
                ProgressBar1.Value = 0
                ProgressBar1.Style = ProgressBarStyle.Continuous
                ProgressLabel.Visible = True
                ProgressBar1.Visible = True
                ChangelogLinkLabel.Visible = False
            Case UpdateState.Installing
                MultifunctionButtonButton.Visible = False
                ProgressBar1.Style = ProgressBarStyle.Marquee
                ProgressLabel.Text = Lang.GetString(BxUpdaterStringID.UpdateIsInstallingMessage)
                ProgressBar1.Visible = True
                ProgressLabel.Visible = True
                ChangelogLinkLabel.Visible = False
            Case UpdateState.AlreadyUpToDate
                MultifunctionButtonButton.Tag = "Close"
                LinkLabel1.Visible = False
                HeadlineLabel.Text = Lang.GetString(BxUpdaterStringID.TheSoftwareIsUpToDate)
                MultifunctionButtonButton.Text = Lang.GetString(BxUpdaterStringID.Close)
                ProgressBar1.Visible = False
                ProgressLabel.Visible = False
                ChangelogLinkLabel.Visible = False
            Case UpdateState.CheckingServerConnection
                MultifunctionButtonButton.Visible = False
                LinkLabel1.Visible = False
                HeadlineLabel.Text = Lang.GetString(BxUpdaterStringID.SoftwareUpdate)

                ProgressBar1.Visible = True
                ProgressBar1.Style = ProgressBarStyle.Marquee

                ProgressLabel.Text = Lang.GetString(BxUpdaterStringID.CheckingServerAvailability)
                ProgressLabel.Visible = True
                ChangelogLinkLabel.Visible = False
        End Select
    End Sub
    ''' <summary>
    ''' The updater executes a shadowCopy of itself to a special
    ''' local directory and exits. A user can disable this feature by
    ''' handover the flag /dsc. The copy will be copied to the local apps
    ''' folder of the current user.
    ''' </summary>
    Dim _myUpdatePath As String
    Dim _myShadowCopyExecuteablePath As String
    Dim _myShadowCopyInfoPath As String
    Dim _myLocalChangelogPath As String
    ''' <summary>
    ''' Starts a new process with a shadow of the current
    ''' application.
    ''' </summary>
    Private Sub CreateAndStartShadowCopy()
        'start shadow copy only if we are
        'not already the shadow copy.
        If Not _isShadowCopy Then

            'if the shadowCopy is still in use by the operation system or

            'because a previous shadow copy is still running, we cowardly refuse
            'to do anything and will exit.
            If FileHelper.FileInUse(_myShadowCopyExecuteablePath) OrElse FileHelper.FileInUse(_myShadowCopyInfoPath) Then
                Close()
                Return
            End If

            'If the _myUpdatePath variable was not initialized
            'with the udp command line switch set it to the
            'application's startup directory.
            If (_myUpdatePath Is Nothing OrElse (Not Directory.Exists(_myUpdatePath))) Then
                _myUpdatePath = Application.StartupPath
            End If

            'keep information in mind, although they will be lost after shadow
            'copying
            Using outfile As New StreamWriter(_myShadowCopyInfoPath)
                outfile.WriteLine(_myUpdatePath)
            End Using

            'proceed, first shadow copy the application
            'to the user application data folder
            File.Copy(Application.ExecutablePath, _myShadowCopyExecuteablePath, True)

            'start shadow copy
            Dim processStartInfo As New ProcessStartInfo()
            processStartInfo.UseShellExecute = True
            processStartInfo.WorkingDirectory = Path.GetTempPath()
            processStartInfo.FileName = _myShadowCopyExecuteablePath
            processStartInfo.Arguments = String.Empty

            If _mySilentFlag Then
                processStartInfo.Arguments &= " /s"
            End If

            If (_myProxyCommandLineArgument IsNot Nothing) Then
                processStartInfo.Arguments &= " " & _myProxyCommandLineArgument
            End If

            If _myExternalGivenVersion IsNot Nothing Then
                processStartInfo.Arguments &= " version=" & _myExternalGivenVersion.ToString(4)
            End If
            processStartInfo.Arguments &= " lang=" & [Enum].GetName(GetType(BxUpdaterLanguage), Lang.CurrentLanguage)

            Dim shadowFolderInfo As String = Path.GetDirectoryName(_myShadowCopyExecuteablePath)

            If Not Environment.OSVersion.Platform = PlatformID.Win32Windows AndAlso Not BXUpdateControl.CurrentUserHasFullTrustForFolder(shadowFolderInfo) Then
                'setting the verb to runas will starts the user account control
                'this is usefull for windows 2000 and xp
                processStartInfo.Verb = "runas"
            End If

            Try
                Process.Start(processStartInfo)
            Catch ex As Exception

            End Try

            Close()
        End If
    End Sub
    Dim _openDrawer As Boolean = True
    Dim _incSpeed As Integer = 1
    Dim _myProxyCommandLineArgument As String
    ''' <summary>
    ''' Name of the ini file in which the proxy settings
    ''' are stored.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function GetProxySettingsPath() As String
        Dim myBxUpdaterAppDataFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Bridalio")
        Dim folderpath As String = Path.Combine(myBxUpdaterAppDataFolder, "BxUpdater")
        Dim result As String = Path.Combine(folderpath, "proxy.ini")

        If Not Directory.Exists(myBxUpdaterAppDataFolder) Then
            Directory.CreateDirectory(myBxUpdaterAppDataFolder)
        End If

        If Not Directory.Exists(folderpath) Then
            Directory.CreateDirectory(folderpath)
        End If

        result = If(Directory.Exists(folderpath), result, Nothing)
        Return result
    End Function
#End Region
#Region "Inits"
    ReadOnly _isShadowCopy As Boolean
    Dim _mylocalAppInfo As BxAppInfo
    Dim _myOnlineUpdateInfo As OnlineAppInfo
#Region "Shadow Copy Only"
    ''' <summary>
    ''' If the updater is launched as a shadow copy, it must
    ''' be informed which executable it should replace in the update folder.
    ''' </summary>
    ''' <remarks> This function is only evaluated if the application is run as a shadow copy.</remarks>
    Private Sub InitializeShadowCopy()
        If Not _mySilentFlag Then
            DisableSilentMode()
        End If

        'deserialize the proxy settings
        Dim proxyIniFolder As String = GetProxySettingsPath()


        If File.Exists(proxyIniFolder) AndAlso String.IsNullOrEmpty(_myProxyCommandLineArgument) Then
            ProxySettings.DeserializeFromFile(proxyIniFolder)
        End If

        Me.Text = My.Application.Info.ProductName

        'initialize update information path (with /dsc OnLoad has set it)
        If Not _disableShadowCopy Then
            If Not File.Exists(_myShadowCopyInfoPath) Then
                MsgBox(Lang.GetString(BxUpdaterStringID.UnableToLocateTheIniFile), MsgBoxStyle.Critical, Application.ProductName)
                Close()
                Return
            End If
            Using infoFileReader As New StreamReader(_myShadowCopyInfoPath)
                _myUpdatePath = infoFileReader.ReadLine()
            End Using
        End If

        'to enable the manual refresh we delegate the further initialisation
        InspectUpdateFolder(_myUpdatePath)

        If _mylocalAppInfo IsNot Nothing Then
            BxProxyTest1.TestProxyAsync(ProxySettings.GetWebProxy())
        End If
    End Sub
    ''' <summary>
    ''' Indicates if the application is launched from within
    ''' the proper update folder.
    ''' </summary>
    ''' <returns>True, if launching efforlessly is possible.</returns>
    ''' <remarks></remarks>
    Private Function IsLaunchedApplicationAsShadowCopy() As Boolean
        Dim iniFilePath As String = Path.Combine(Application.StartupPath, MyIniFileName)
        Return File.Exists(iniFilePath)
    End Function

#End Region
    ''' <summary>
    ''' Initializes all private members of the form, which contain absolute paths.
    ''' This method is not impure, since the state of the application depends on
    ''' the command line arguments and for following the principe for starting as a shadow copy.
    ''' </summary>
    Private Sub InitializeInstanceVariablesContainigAbsPaths()
        If Not _isShadowCopy Then
            'The absolute path to the AppData folder  of the shadowCopy.
            _myShadowCopyExecuteablePath = Path.Combine(Application.UserAppDataPath, Path.GetFileName(Application.ExecutablePath))
            'The absolute path to the folder containing the current update root folder.
            'When launched as shadowCopy this folder is read from the ini file.
            _myShadowCopyInfoPath = Path.Combine(Application.UserAppDataPath, MyIniFileName)
        Else
            _myShadowCopyExecuteablePath = Application.ExecutablePath
            _myShadowCopyInfoPath = Path.Combine(Application.StartupPath, MyIniFileName)
        End If
    End Sub
    Private Sub InitializeLanguage()
        LinkLabel1.Text = Lang.GetString(BxUpdaterStringID.ShowProxySettings)
        MultifunctionButtonButton.Text = Lang.GetString(BxUpdaterStringID.CheckForUpdates)
        FilesizeLabel.Text = Lang.GetString(BxUpdaterStringID.FileSize) + ":"
        DescriptionLabel.Text = Lang.GetString(BxUpdaterStringID.Description) + ":"
    End Sub
#End Region
#Region "Commandline Operations"
    ''' <summary>
    ''' Determines how the updater is going
    ''' to work.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ParseCommandLineArgs()
        'initialize language from the currentculture
        Dim selectedLanguageResourceID As BxUpdaterLanguage = BxUpdaterLanguage.English
        If Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName = "de" Then
            selectedLanguageResourceID = BxUpdaterLanguage.German
        End If


        For Each arg As String In My.Application.CommandLineArgs
            If arg.StartsWith("udp=") Then
                _myUpdatePath = arg.Substring(4)
                If Not Directory.Exists(_myUpdatePath) Then
                    _myUpdatePath = Nothing
                End If
            ElseIf arg.Equals("/s") OrElse arg.Equals("/silent", StringComparison.OrdinalIgnoreCase) Then
                _mySilentFlag = True
                Opacity = 0

                ShowInTaskbar = False
            ElseIf arg.Equals("/dsc", StringComparison.OrdinalIgnoreCase) Then
                _disableShadowCopy = True
            ElseIf arg.StartsWith("version=", StringComparison.OrdinalIgnoreCase) Then
                Dim valueText As String = arg.Substring("version=".Length)
                Dim match As Match = Regex.Match(valueText, "(?<major>\d+)(\.(?<minor>\d+))?(\.(?<build>\d+))?(\.(?<revision>\d+))?")
                If match.Success Then
                    Dim major As Integer
                    Dim minor As Integer
                    Dim build As Integer
                    Dim revision As Integer

                    If match.Groups("major").Success Then
                        major = CInt(match.Groups("major").Value)
                    End If
                    If match.Groups("minor").Success Then
                        minor = CInt(match.Groups("minor").Value)
                    End If
                    If match.Groups("build").Success Then
                        build = CInt(match.Groups("build").Value)
                    End If
                    If match.Groups("revision").Success Then
                        revision = CInt(match.Groups("revision").Value)
                    End If
                    _myExternalGivenVersion = New Version(major, minor, build, revision)
                End If
            ElseIf arg.StartsWith("proxy=", StringComparison.OrdinalIgnoreCase) Then
                Dim proxyArg As String = arg.Substring("proxy=".Length)
                proxyArg = proxyArg.Trim(New [Char]() {""""c})
                Dim portmatch As Match = Regex.Match(proxyArg, ":\d+$")
                Dim proxyurl As String
                Dim proxyportnumber As Integer = -1
                If portmatch.Success Then
                    proxyurl = proxyArg.Substring(0, portmatch.Index)
                    proxyportnumber = CInt(proxyArg.Substring(portmatch.Index + 1).Trim())
                Else
                    proxyurl = proxyArg
                End If
                If (proxyportnumber < 0 AndAlso proxyurl.Equals("auto", StringComparison.OrdinalIgnoreCase)) Then
                    ProxySettings.ProxyMode = BxProxyMode.Auto
                ElseIf proxyurl.Equals("none", StringComparison.OrdinalIgnoreCase) Then
                    ProxySettings.ProxyMode = BxProxyMode.None
                Else
                    ProxySettings.ProxyMode = BxProxyMode.User
                    ProxySettings.UserProxyUrl = proxyurl
                    ProxySettings.UserProxyPortNumber = proxyportnumber
                End If
                _myProxyCommandLineArgument = arg
            ElseIf arg.StartsWith("lang=", StringComparison.OrdinalIgnoreCase) Then
                Try
                    Dim valueText As String = arg.Substring("lang=".Length)
                    selectedLanguageResourceID = [Enum].Parse(GetType(BxUpdaterLanguage), valueText)
                Catch ex As Exception

                    selectedLanguageResourceID = BxUpdaterLanguage.English
                End Try
            End If

        Next
        Lang = New LanguageTable(selectedLanguageResourceID)
    End Sub
#End Region
#Region "Form"
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ParseCommandLineArgs()
        ProxySettings.UpdateLanguage()
        '1.determine if this process is running as shadow copy or not
        _isShadowCopy = IsLaunchedApplicationAsShadowCopy()
        InitializeInstanceVariablesContainigAbsPaths()

        ' Add any initialization after the InitializeComponent() call.
        InitializeLanguage()
    End Sub
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        If _isShadowCopy Then
            MyBase.OnLoad(e)
        Else


            If Not _disableShadowCopy Then
                CreateAndStartShadowCopy()
                Application.Exit()
            Else

                If (_myUpdatePath Is Nothing OrElse (Not Directory.Exists(_myUpdatePath))) Then
                    _myUpdatePath = Application.StartupPath
                End If
                InspectUpdateFolder(_myUpdatePath)
            End If
        End If
    End Sub
    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        If Not _isShadowCopy AndAlso Not _disableShadowCopy Then
            MsgBox(Lang.GetString(BxUpdaterStringID.InvalidApplicationStartMessage), MsgBoxStyle.Critical, Application.ProductName)
            Close()
            Return
        End If
        InitializeShadowCopy()
        MyBase.OnShown(e)
    End Sub
    Protected Overrides Sub OnClosed(ByVal e As EventArgs)
        MyBase.OnClosed(e)
    End Sub

#End Region
#Region "Update Online Information"

    ''' <summary>
    '''  Retrieves a list of applications and indicates if the
    ''' application is well to update
    ''' </summary>
    ''' <remarks>Only enabled if the CheckGroup is visible.</remarks>
    Private Sub CheckAndCompareOnlineApp(ByVal xmlDump As String)
        MultifunctionButtonButton.Tag = Nothing 'del button tag
        Dim collectionInternet As OnlineAppInfoCollection = BXUpdateControl.DeserializeOnlieAppCollection(xmlDump)
        'compare the online information with the local information
        Dim newestOnlineInfo As OnlineAppInfo = Nothing
        For Each ai As OnlineAppInfo In collectionInternet
            'check for any versions that suits to the local program
            'and are better than the best one
            If ProductNameLabel.Text.Equals(ai.ProductName, StringComparison.OrdinalIgnoreCase) AndAlso
                _mylocalAppInfo.Major >= ai.MinimumMajorVersion Then 'e.g. sql 2000, 2005 2008...

                If _mylocalAppInfo.Major <> ai.MinimumMajorVersion OrElse
                        _mylocalAppInfo.Minor >= ai.MinimumMinorVersion Then
                    If newestOnlineInfo Is Nothing Then
                        newestOnlineInfo = ai
                        Continue For
                    End If
                    If newestOnlineInfo.VersionMajorPart < ai.VersionMajorPart OrElse
                        (newestOnlineInfo.VersionMajorPart = ai.VersionMajorPart AndAlso newestOnlineInfo.VersionMinorPart < ai.VersionMinorPart) OrElse
                        (newestOnlineInfo.VersionMajorPart = ai.VersionMajorPart AndAlso newestOnlineInfo.VersionMinorPart = ai.VersionMinorPart AndAlso newestOnlineInfo.VersionRevisionPart < ai.VersionRevisionPart) OrElse
                        (newestOnlineInfo.VersionMajorPart = ai.VersionMajorPart AndAlso newestOnlineInfo.VersionMinorPart = ai.VersionMinorPart AndAlso newestOnlineInfo.VersionRevisionPart = ai.VersionRevisionPart AndAlso newestOnlineInfo.VersionPrivatePart < ai.VersionPrivatePart) Then
                        newestOnlineInfo = ai
                    End If
                End If
            End If
        Next
        'check if there is a newer version available for download
        If newestOnlineInfo IsNot Nothing Then
            'yes. We found a newer version online.
            CurrentVersionLabel.Text = String.Format(Lang.GetString(BxUpdaterStringID.CurrentVersionFormat), newestOnlineInfo.DisplayVersion)
            FilesizeLabel.Text = String.Format(Lang.GetString(BxUpdaterStringID.FileSizeFormat), newestOnlineInfo.FileSize / 1024 ^ 2)
            DescriptionLabel.Text = Lang.GetString(BxUpdaterStringID.Description) + ":" + vbCrLf
            If Lang.CurrentLanguage = BxUpdaterLanguage.German Then
                DescriptionLabel.Text &= newestOnlineInfo.DescriptionDE
            Else
                DescriptionLabel.Text &= newestOnlineInfo.DescriptionEN

            End If
            ChangelogLinkLabel.Text = Lang.GetString(BxUpdaterStringID.ViewChangelog)
            ChangelogLinkLabel.Tag = newestOnlineInfo.ChangelogUrl
            'check if the available version is newer than the current version and save 
            'the information as the new online version and the path to the setup
            If (newestOnlineInfo.VersionMajorPart > _mylocalAppInfo.Major OrElse
                (newestOnlineInfo.VersionMajorPart = _mylocalAppInfo.Major AndAlso newestOnlineInfo.VersionMinorPart > _mylocalAppInfo.Minor) OrElse
                (newestOnlineInfo.VersionMajorPart = _mylocalAppInfo.Major AndAlso newestOnlineInfo.VersionMinorPart = _mylocalAppInfo.Minor AndAlso newestOnlineInfo.VersionRevisionPart > _mylocalAppInfo.Revision) OrElse
                (newestOnlineInfo.VersionMajorPart = _mylocalAppInfo.Major AndAlso newestOnlineInfo.VersionMinorPart = _mylocalAppInfo.Minor AndAlso newestOnlineInfo.VersionRevisionPart = _mylocalAppInfo.Revision AndAlso newestOnlineInfo.VersionPrivatePart > _mylocalAppInfo.Build)) Then
                _myOnlineUpdateInfo = newestOnlineInfo
                _myDownloadedSetupPath = Path.Combine(Application.StartupPath, Path.GetFileName(_myOnlineUpdateInfo.SetupUrl))
            End If
        End If
        'test setup (any available)

        If _myOnlineUpdateInfo IsNot Nothing Then
            If _mySilentFlag Then
                DisableSilentMode()
            End If
            If IsSetupAvailable() Then
                If Not IsChecksumValid() Then
                    If State = UpdateState.LoadingUpdateInfo Then
                        State = UpdateState.ReadyToDownloadSetup
                        Return
                    Else
                        If (MsgBox(Lang.GetString(BxUpdaterStringID.ChecksumVerificationFailed), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, My.Application.Info.ProductName) = MsgBoxResult.No) Then
                            State = UpdateState.ReadyToDownloadSetup
                            Return
                        End If
                    End If
                End If
                State = UpdateState.ReadyToInstallUpdate
            Else
                State = UpdateState.ReadyToDownloadSetup
            End If
        Else
            'no version is newer, so we don't need to update
            State = UpdateState.AlreadyUpToDate
            If _mySilentFlag Then
                Close()
            End If
        End If
    End Sub
#End Region
#Region "Handle download events"
    Private Sub BxWebLoader1_ProgressChanged(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs) Handles BxWebLoader1.ProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
        If _myState = UpdateState.LoadingSetup Then
            ProgressLabel.Text = String.Format(Lang.GetString(BxUpdaterStringID.DownloadingUpdateFormat), e.BytesReceived / 1024 ^ 2, e.TotalBytesToReceive / 1024 ^ 2)
        ElseIf _myState = UpdateState.LoadingUpdateInfo Then
            ProgressLabel.Text = String.Format(Lang.GetString(BxUpdaterStringID.DownloadingUpdateInformationFormat), e.BytesReceived, e.TotalBytesToReceive)
        ElseIf State = UpdateState.LoadingChangelog Then
            ProgressLabel.Text = String.Format(Lang.GetString(BxUpdaterStringID.OpeningChangelogFormat), e.BytesReceived / 1024, e.TotalBytesToReceive / 1024)
        End If
    End Sub
#End Region
#Region "ProxySettings Drawer"
    ''' <summary>
    ''' Increases the hight of the proxy settings 
    ''' group box peformly.
    ''' </summary>
    ''' <param name="sender">Must be <seealso cref="Timer1"></seealso>timer object.</param>
    ''' <param name="e"></param>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        Dim oldgrouphight As Integer = ProxySettings.Height

        If _openDrawer Then
            ProxySettings.Height = Math.Min(ProxySettings.Height + _incSpeed, 180)
        Else
            ProxySettings.Height = Math.Max(0, ProxySettings.Height - _incSpeed)
        End If
        Dim newgrouphight As Integer = ProxySettings.Height

        If Me.WindowState = FormWindowState.Normal Then
            'If form is in normal state (not minimized) 
            'we resize the form too.
            MyBase.Height += newgrouphight - oldgrouphight
        End If
        _incSpeed = Math.Min(_incSpeed + 2, 12)
        If ProxySettings.Height = 0 OrElse ProxySettings.Height = 180 Then
            Timer1.Enabled = False
            If _openDrawer Then
                LinkLabel1.Text = Lang.GetString(BxUpdaterStringID.HideProxySettings)
            Else
                LinkLabel1.Text = Lang.GetString(BxUpdaterStringID.ShowProxySettings)
            End If
            _openDrawer = Not _openDrawer
            _incSpeed = 1
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Timer1.Enabled = True
    End Sub
#End Region
#Region "Inspect update Folder and control the controls"
    ''' <summary>
    ''' Retrieves the Application Info data stored in the files and fills the
    ''' form information.
    ''' </summary>
    ''' <param name="aPath"></param>
    ''' <remarks>We check the Filesize and Filedeteils
    ''' only if the check dialog is currently visible.
    '''  </remarks>
    Private Sub InspectUpdateFolder(ByVal aPath As String)
        'release local buffer
        _mylocalAppInfo = BXUpdateControl.GetApplicationInfo(aPath)
        If _mylocalAppInfo Is Nothing Then
            'No local update information found. nothing to do here.

            State = UpdateState.NoUpdateableProgramFound
            Return
        End If

        'it is possible that the bxupdater is used as frame work
        'for checking the correct version of the application.
        'In this case the version number which is used in the runtime
        'application must be registered as a command line argument.
        If Not _myExternalGivenVersion Is Nothing Then
            _mylocalAppInfo.Major = _myExternalGivenVersion.Major
            _mylocalAppInfo.Minor = _myExternalGivenVersion.Minor
            _mylocalAppInfo.Build = _myExternalGivenVersion.Revision
            _mylocalAppInfo.Revision = _myExternalGivenVersion.Build
            _mylocalAppInfo.ProductVersionDisplayString = _myExternalGivenVersion.ToString(4)
        End If

        ProductNameLabel.Text = _mylocalAppInfo.ProductName
        InstalledVersionLabel.Text = Lang.GetString(BxUpdaterStringID.InstalledVersion) & _mylocalAppInfo.ProductVersionDisplayString

    End Sub
#End Region
#Region "Handle close events"
    Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)
        If Not MultifunctionButtonButton.Visible Then
            e.Cancel = True
        ElseIf _isShadowCopy Then
            'save user defined proxy settings to disk
            Dim proxyIniFolder As String = GetProxySettingsPath()
            If proxyIniFolder Is Nothing Then
                MsgBox("unable to save the proxy settings of the BxUpdater")
            Else
                ProxySettings.SerializeToFile(proxyIniFolder)
            End If
        End If
        MyBase.OnClosing(e)
    End Sub
#End Region
#Region "Handle Setup Execution"
    Private Sub InstallUpdate()
        'start Setup
        State = UpdateState.Installing
        If Not CloseLockingProcesses() Then
            State = UpdateState.ReadyToInstallUpdate
            Return
        End If
        If Not ExecuteSetup() Then
            MsgBox(Lang.GetString(BxUpdaterStringID.SetupAbortedOrFailed), MsgBoxStyle.Exclamation, My.Application.Info.ProductName)
            State = UpdateState.ReadyToInstallUpdate
            Return
        End If
        InspectUpdateFolder(_myUpdatePath)
        State = UpdateState.SetupComplete
    End Sub
    Private Function ExecuteSetup() As Boolean
        'start Setup
        Try
            Using installationCompleteProcess As Process = Process.Start(_myDownloadedSetupPath)
                While Not installationCompleteProcess.HasExited
                    Threading.Thread.Sleep(100)
                    Application.DoEvents()
                    'wait for setup to complete, delete setup
                End While
                Return installationCompleteProcess.ExitCode = 0
            End Using

        Catch ex As ComponentModel.Win32Exception
            If ex.NativeErrorCode <> 1223 Then

                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical)
        End Try
        Return False
    End Function
    Private Function CloseLockingProcesses() As Boolean
        Dim killList As New List(Of Process)
        Dim result As Boolean = True
        Do
            killList.Clear()
            For Each proc As Process In Process.GetProcesses()
                Try
                    Dim procPath As String = proc.MainModule.FileName
                    If procPath.StartsWith(_myUpdatePath) Then
                        killList.Add(proc)
                    End If
                Catch ex As Exception
                End Try
            Next
            If killList.Count > 0 Then
                Dim displayReferencedApplications As String = Lang.GetString(BxUpdaterStringID.ApplicationsToCloseMessage)
                displayReferencedApplications &= vbCrLf & vbCrLf
                For Each proc As Process In killList
                    displayReferencedApplications &= "   ●" & Path.GetFileName(proc.MainModule.FileName) & vbCrLf
                Next
                Dim answer As DialogResult = MsgBox(displayReferencedApplications, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Information, My.Application.Info.ProductName)
                If answer = Windows.Forms.DialogResult.Abort Then
                    result = False
                    Exit Do
                ElseIf answer = Windows.Forms.DialogResult.Ignore Then
                    result = True
                    Exit Do
                End If
            End If
        Loop While killList.Count > 0
        Return result
    End Function
    Private Function IsChecksumValid() As Boolean
        Dim current As SHA1 = New SHA1CryptoServiceProvider()
        Dim checksum As String
        Using stream As New FileStream(_myDownloadedSetupPath, FileMode.Open, FileAccess.Read, FileShare.Read)
            checksum = BitConverter.ToString(current.ComputeHash(stream)).Replace("-", "")
        End Using
        Return (_myOnlineUpdateInfo.Checksum IsNot Nothing AndAlso _myOnlineUpdateInfo.Checksum.Equals(checksum, StringComparison.OrdinalIgnoreCase))
    End Function
    Private Sub CloseProxySettingDrawer()
        If ProxySettings.Height > 0 Then
            'start drawer timer which will 
            'close the drawer.
            _openDrawer = False
            Timer1.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' If true, the setup file which will be executed in the
    ''' next step is already on local disk.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSetupAvailable() As Boolean
        Return (_myDownloadedSetupPath IsNot Nothing AndAlso File.Exists(_myDownloadedSetupPath))
    End Function
#End Region
#Region "Web Downloader"
    Dim _myDownloadedSetupPath As String
    Private Sub StartDownloadUpdateInfoFromServerAsync()
        'initialize download bar

        State = UpdateState.LoadingUpdateInfo
        ProgressLabel.Text = Lang.GetString(BxUpdaterStringID.LoadingOnlineInformationen)
        BxWebLoader1.ProxySettings = ProxySettings
        BxWebLoader1.Url = BXUpdateControl.ServerUrl("http://updates.example/info/test.xml")

        BxWebLoader1.LoadTextAsync()
    End Sub
    Private Sub DownloadOfOnlineInfoComplete(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs) Handles BxWebLoader1.DownloadComplete
        If Not e.Error Is Nothing Then
            MsgBox("Fehler beim Herunterladen der Info Datei", MsgBoxStyle.Critical)
            MsgBox(e.Error.Message, MsgBoxStyle.Critical)
            MultifunctionButtonButton.Enabled = True
            State = UpdateState.None
            If _mySilentFlag Then
                DisableSilentMode()
            End If
            Exit Sub
        End If
        ProgressBar1.Value = 100
        ProgressLabel.Visible = False
        ProgressBar1.Visible = False
        MultifunctionButtonButton.Enabled = True
        Dim xmlDump As String = CType(e.UserState, String)
        CheckAndCompareOnlineApp(xmlDump)
    End Sub
    Private Sub StartDownloadOfSetupFromServerAsync()
        'initialize downloadbar

        BxWebLoader1.Url = _myOnlineUpdateInfo.SetupUrl
        ProgressBar1.Value = 0
        ProgressBar1.Visible = True
        ProgressLabel.Visible = True
        State = UpdateState.LoadingSetup
        'start setup download
        BxWebLoader1.LoadFileAsync(_myDownloadedSetupPath)
    End Sub
    ''' <summary>
    ''' Note: An updated setup may be corrupted, so the checksums will
    ''' be compared. If they are not equal, the user will be asked either
    ''' to use the result or not.
    ''' </summary>
    ''' <param name="e"></param>
    Private Sub DownloadOfSetupIsComplete(ByVal e As AsyncCompletedEventArgs)
        If Not e.Error Is Nothing Then
            If e.Cancelled Then
                If File.Exists(_myDownloadedSetupPath) Then
                    File.Delete(_myDownloadedSetupPath)
                End If
            Else
                MsgBox(e.Error.Message, MsgBoxStyle.Critical, My.Application.Info.ProductName)
            End If
            State = UpdateState.ReadyToDownloadSetup
            Exit Sub
        End If

        ' If the server has sent a checksum and it is not equal
        ' with the current file. The user will be asked if the file correct
        ' file has been downloaded

        State = UpdateState.ValidateSetup

        ' We calculate for this purpose first the checksum of the current setup file,
        ' and compare it with the sent checksum. If the file is equal, we start the 
        ' setup. If not, the user will have either the option to accept or decline
        ' running a possible corrupted setup. 
        If IsChecksumValid() Then
            State = UpdateState.ReadyToInstallUpdate
            InstallUpdate()
        Else
            If (MsgBox(Lang.GetString(BxUpdaterStringID.ChecksumVerificationFailed), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, My.Application.Info.ProductName) = MsgBoxResult.No) Then
                State = UpdateState.ValidateSetupFailed
                Return
            End If
            State = UpdateState.ReadyToInstallUpdate
            InstallUpdate()
        End If
    End Sub
    Private Sub DisableSilentMode()
        Opacity = 1
        ShowInTaskbar = True
        _mySilentFlag = False
    End Sub
    Private Sub FileDownloadComplete(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs) Handles BxWebLoader1.DownloadFileComplete
        If Not e.Error Is Nothing Then
            If Not e.Cancelled Then
                MsgBox(e.Error.ToString, MsgBoxStyle.Critical)
            End If
            If State = UpdateState.LoadingChangelog AndAlso File.Exists(_myLocalChangelogPath) Then
                File.Delete(_myLocalChangelogPath)
            End If
            BxWebLoader1.Url = BXUpdateControl.ServerUrl("http://updates.example/info/test.xml")
            State = UpdateState.None
            MultifunctionButtonButton.Tag = Nothing
            If _mySilentFlag Then
                DisableSilentMode()
            End If
            Return
        End If
        If State = UpdateState.LoadingSetup Then
            DownloadOfSetupIsComplete(e)
        ElseIf State = UpdateState.LoadingChangelog Then
            DownloadOfChangelogIsCompleted(e)
        End If
    End Sub
#End Region
#Region "Handle Button Interactions"
    Private Sub Button_Clicked(ByVal sender As Object, ByVal e As EventArgs) Handles MultifunctionButtonButton.Click
        If sender Is MultifunctionButtonButton Then
            If (MultifunctionButtonButton.Tag Is Nothing) Then
                StartDownloadUpdateInfoFromServerAsync()
            ElseIf (MultifunctionButtonButton.Tag = "Download and Install Updates") Then
                StartDownloadOfSetupFromServerAsync()
            ElseIf (MultifunctionButtonButton.Tag = "Cancel") Then
                BxWebLoader1.Cancel()
            ElseIf (MultifunctionButtonButton.Tag = "Close") Then
                Close()
            ElseIf (MultifunctionButtonButton.Tag = "Install Update") Then
                InstallUpdate()
            End If
        End If
    End Sub
#End Region
#Region "Handle Changelog Download"
    Private Sub StartDownloadOfChangelogAsync(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles ChangelogLinkLabel.LinkClicked
        If _myLocalChangelogPath IsNot Nothing AndAlso File.Exists(_myLocalChangelogPath) Then
            OpenPdf()
            Return
        End If

        'download the online changelog
        Dim changelogName As String = Path.GetFileName(_myOnlineUpdateInfo.ChangelogUrl)
        _myLocalChangelogPath = Path.Combine(Application.StartupPath, changelogName)
        If FileHelper.FileInUse(_myLocalChangelogPath) Then
            'if we try to download an online file several times, it is downloaded only
            'once.

            OpenPdf()
            Return
        End If


        State = UpdateState.LoadingChangelog

        BxWebLoader1.Url = _myOnlineUpdateInfo.ChangelogUrl

        BxWebLoader1.LoadFileAsync(_myLocalChangelogPath)
    End Sub
    Private Sub DownloadOfChangelogIsCompleted(ByVal e As AsyncCompletedEventArgs)
        If Not e.Error Is Nothing Then
            MsgBox(e.Error.Message, MsgBoxStyle.Critical, My.Application.Info.ProductName)
            State = UpdateState.ReadyToDownloadSetup
            Return
        End If
        If File.Exists(_myLocalChangelogPath) Then
            OpenPdf()
        End If
        If IsSetupAvailable() AndAlso IsChecksumValid() Then
            State = UpdateState.ReadyToInstallUpdate
        Else

            State = UpdateState.ReadyToDownloadSetup
        End If

    End Sub
#End Region
#Region "Handle Proxy Test"
    Private Sub BxProxyTest1_TestFinished(ByVal sender As System.Object, ByVal e As BxProxyTextResultEventArgs) Handles BxProxyTest1.TestFinished
        If e.Success Then
            StartDownloadUpdateInfoFromServerAsync()
        Else
            State = UpdateState.None
            DisableSilentMode()
            MsgBox(Lang.GetString(BxUpdaterStringID.InformUserToSetupInternetConnection), MsgBoxStyle.Information, Application.ProductName)
            If ProxySettings.Height = 0 Then
                Timer1.Enabled = True
            End If
        End If
        ProxySettings.TestButtonEnabled = True
    End Sub

    Private Sub BxProxyTest1_TestStarted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BxProxyTest1.TestStarted
        ProxySettings.TestButtonEnabled = False
        State = UpdateState.CheckingServerConnection
    End Sub
#End Region

    Private Sub OpenPdf()
        Try
            Process.Start(_myLocalChangelogPath)
        Catch ex As Exception
            MsgBox("You need a PDF Reader to view the Changelog!", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub ProxySettings_TestButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles ProxySettings.TestButtonClicked
        BxProxyTest1.TestProxyAsync(ProxySettings.GetWebProxy())
    End Sub
End Class
