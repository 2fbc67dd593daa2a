Imports System.Net
Imports System.IO
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography

Public Class Form1
    ''' <summary>
    ''' Values are stored in myState and drive OnStateChanged; the multifunction button's Tag chosen
    ''' in each state decides what Button_Clicked does next.
    ''' </summary>
    Private Enum UpdateState As Integer
        None = 0
        LoadingUpdateInfo = 1
        AlreadyUpToDate = 2
        ReadyToDownloadSetup = 3
        LoadingSetup = 4
        ValidateSetup = 5
        ValidateSetupFailed = 6
        ReadyToInstallUpdate = 7
        LoadingChangelog = 8
        Installing = 9
        SetupComplete = 10
        NoUpdateableProgramFound = 11
    End Enum


    Private Const myIniFileName As String = "bxupdater.ini"

#Region "State Machine"

    ''' <summary>
    ''' Shared table that every UI string is read from; the constructor builds it after parsing
    ''' arguments, so nothing may call GetString before that point.
    ''' </summary>
    Public Shared Lang As LanguageTable
    Private mySilentFlag As Boolean = False
    Private myProxyCommandLineArgument As String
    ''' <summary>
    ''' Starts at the default None, so assigning State = None first does not fire OnStateChanged,
    ''' because the setter only reacts to a change.
    ''' </summary>
    Private myState As UpdateState
    Private testfile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "Test.xml")

    ''' <summary>
    ''' Repaints the form for the state just entered. Most cases hide or show the progress bar,
    ''' progress label, proxy link and changelog link, and several set the button Tag that
    ''' Button_Clicked later dispatches on: Nothing checks for updates, "Download and Install
    ''' Updates" fetches the setup, "Cancel" aborts the loader, "Close" closes, and "Install Update"
    ''' runs the setup.
    ''' </summary>
    Private Sub OnStateChanged()
        Select Case State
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

            Case UpdateState.None
                HeadlineLabel.Text = Lang.GetString(BxUpdaterStringID.SoftwareUpdate)
                MultifunctionButtonButton.Enabled = True
                MultifunctionButtonButton.Text = ""
                MultifunctionButtonButton.Text = Nothing
                LinkLabel1.Visible = True
                LinkLabel1.Enabled = True
                LinkLabel1.Text = Lang.GetString(BxUpdaterStringID.ShowProxySettings)
                MultifunctionButtonButton.Text = Lang.GetString(BxUpdaterStringID.CheckForUpdates)
                FilesizeLabel.Text = Lang.GetString(BxUpdaterStringID.FileSize) & ":"
                DescriptionLabel.Text = Lang.GetString(BxUpdaterStringID.Description)
                ProgressBar1.Visible = False
                ProgressLabel.Visible = False
                ChangelogLinkLabel.Visible = False

            ' The button is hidden here, which also makes OnClosing refuse to close the form while
            ' the setup is being checked.
            Case UpdateState.ValidateSetup
                MultifunctionButtonButton.Visible = False
                MultifunctionButtonButton.Enabled = False
                ProgressBar1.Style = ProgressBarStyle.Marquee
                HeadlineLabel.Text = Lang.GetString(BxUpdaterStringID.ASoftwareUpdateIsAvailable)
                ProgressLabel.Text = Lang.GetString(BxUpdaterStringID.ValidatingSetup)
                ProgressBar1.Visible = True
                ProgressLabel.Visible = True
                ChangelogLinkLabel.Visible = False

            ' The Tag is set to the download action, so Retry downloads the setup again rather
            ' than reusing the rejected file.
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

            ' The proxy drawer is closed because no further network access is needed before
            ' installing; CloseProxySettingDrawer does nothing when the drawer is already at
            ' height zero.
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
                CloseProxySettingDrawer()

            ' Changelog and setup downloads share one loader, so the button becomes a cancel
            ' button that calls BxWebLoader1.Cancel for whichever download is running.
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
                CloseProxySettingDrawer()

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
                CloseProxySettingDrawer()

            Case UpdateState.SetupComplete
                MultifunctionButtonButton.Visible = True
                MultifunctionButtonButton.Enabled = True
                MultifunctionButtonButton.Tag = "Close"
                MultifunctionButtonButton.Text = Lang.GetString(BxUpdaterStringID.Close)
                HeadlineLabel.Text = Lang.GetString(BxUpdaterStringID.TheSoftwareIsUpToDate)
                ProgressBar1.Visible = False
                ProgressLabel.Visible = False
                ChangelogLinkLabel.Visible = False

            ' The button is disabled rather than given a Tag, so it cannot be clicked again until
            ' DownloadOfOnlineInfoComplete re-enables it.
            Case UpdateState.LoadingUpdateInfo
                MultifunctionButtonButton.Enabled = False
                MultifunctionButtonButton.Visible = True
                ProgressBar1.Value = 0
                ProgressBar1.Style = ProgressBarStyle.Continuous
                ProgressLabel.Visible = True
                ProgressBar1.Visible = True
                ChangelogLinkLabel.Visible = False
            ' As in ValidateSetup, hiding the button makes OnClosing cancel any close request
            ' until the installer has finished.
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
        End Select
    End Sub

    ''' <summary>
    ''' Setter changes myState and repaints only when the value really differs, so repeated
    ''' assignments of the same state cost nothing and do not reset labels.
    ''' </summary>
    Private Property State() As UpdateState
        Get
            Return Me.myState
        End Get
        Set(ByVal value As UpdateState)
            If myState <> value Then
                myState = value
                Me.OnStateChanged()
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Folder of the installed product being updated; it comes from "udp=", falls back to the
    ''' original startup folder, and is then handed to the shadow copy through the ini file.
    ''' </summary>
    Private myUpdatePath As String
    ''' <summary>
    ''' Path of the copied updater executable that does the real work, so the original executable in
    ''' the product folder is not locked during setup.
    ''' </summary>
    Private myShadowCopyExecuteablePath As String
    Private myShadowCopyInfoPath As String
    Private myLocalChangelogPath As String
    ''' <summary>
    ''' True means the next timer run grows the proxy drawer; Timer1_Tick flips it once the drawer
    ''' reaches either end.
    ''' </summary>
    Private OpenDrawer As Boolean = True
    Private IncSpeed As Integer = 1
    Private IsShadowCopy As Boolean
    Private mylocalAppInfo As BxAppInfo
    Private myOnlineUpdateInfo As OnlineAppInfo
    Private myDownloadedSetupPath As String
    Private myPid As Integer

#Region "Initialisierung"
    Private UseGermanLanguage As Boolean

    ''' <summary>
    ''' Runs in the first, non-copied instance: it copies this executable to the per-user
    ''' application data folder, writes the target folder into the ini beside it, and starts the
    ''' copy with the same silent, proxy and language options. It then closes itself, and the copy
    ''' continues through InitializeShadowCopy.
    ''' </summary>
    Private Sub CreateAndStartShadowCopy()
        ' A copy that already runs from the shadow location must not copy itself again, or it
        ' would relaunch itself endlessly.
        If (Me.IsShadowCopy) Then
            Exit Sub
        End If

        ' If the shadow executable or its ini is open, another updater is taken to be running, so
        ' this one reports that and quits instead of overwriting those files.
        If (FileHelper.FileInUse(myShadowCopyExecuteablePath)) OrElse FileHelper.FileInUse(myShadowCopyInfoPath) Then
            Dim errorMessage As String = Lang.GetString(BxUpdaterStringID.AnotherUpdaterWarningMessage)

            MsgBox(errorMessage, MsgBoxStyle.Information, Application.ProductName)

            Me.Close()
            Exit Sub
        End If

        ' Without a valid "udp=" folder, the folder of the original executable is the one to
        ' update.
        If (myUpdatePath Is Nothing OrElse Not Directory.Exists(myUpdatePath)) Then
            myUpdatePath = Application.StartupPath
        End If

        'Erzeuge die ini fuer die shadowcopy
        Using sw As New StreamWriter(myShadowCopyInfoPath)
            ' A single line holding the folder; InitializeShadowCopy reads back exactly this first
            ' line.
            sw.WriteLine(myUpdatePath)
        End Using

        'kopiere die Exe mit overwrite
        File.Copy(Application.ExecutablePath, myShadowCopyExecuteablePath, True)

        'Starte myUpdatePath als ShadowCopy und schließe den unsauberen Updater
        Dim processStartInfo As New ProcessStartInfo()
        processStartInfo.UseShellExecute = True
        processStartInfo.WorkingDirectory = Path.GetTempPath
        processStartInfo.FileName = myShadowCopyExecuteablePath
        processStartInfo.Arguments = String.Empty

        If mySilentFlag Then
            ' The leading space in each appended option keeps the arguments separated; for example
            ' silent mode plus "proxy=auto" gives " /s proxy=auto lang=German".
            processStartInfo.Arguments &= " /s"
        End If

        If myProxyCommandLineArgument IsNot Nothing Then
            processStartInfo.Arguments &= " " & myProxyCommandLineArgument
        End If

        ' Passes the enum name of the active language, which the copy parses back in the
        ' constructor's "lang=" branch, so both instances show the same language.
        processStartInfo.Arguments &= " lang=" & System.Enum.GetName(GetType(BxUpdaterLanguage), Lang.CurrentLanguage)

        Dim folder As String = IO.Path.GetDirectoryName(myShadowCopyExecuteablePath)
        ' Without full rights on the application data folder, the copy is started with the "runas"
        ' verb so it runs elevated.
        If Not BXUpdateControl.CurrentUserHasFullTrustForFolder(folder) Then
            processStartInfo.Verb = "runas"
        End If

        ' A failure to start, for example a declined elevation prompt, is swallowed and this
        ' instance still closes.
        Try
            Dim p As Process = Process.Start(processStartInfo)
        Catch ex As Exception

        End Try

        Close()
    End Sub

    ''' <summary>
    ''' Entry point of the shadow copy after the form is shown: it reads the target folder from the
    ''' ini, loads the installed product's version info and, if the server can be reached, starts
    ''' fetching the online update list.
    ''' </summary>
    Private Sub InitializeShadowCopy()
        If (Not mySilentFlag) Then
            Me.DisableSilentMode()
        End If

        Me.Text = My.Application.Info.ProductName

        If (Not File.Exists(myShadowCopyInfoPath)) Then
            MsgBox(Lang.GetString(BxUpdaterStringID.UnableToLocateTheIniFile), MsgBoxStyle.Critical, Application.ProductName)
            Me.Close()
        End If

        ' Only the first line of the ini is used, which is the folder written by
        ' CreateAndStartShadowCopy.
        Using s As New StreamReader(myShadowCopyInfoPath)
            myUpdatePath = s.ReadLine()
        End Using

        Me.InspectUpdateFolder(myUpdatePath)

        ' InspectUpdateFolder has already switched to NoUpdateableProgramFound in this case, so
        ' there is nothing to compare against the server.
        If (mylocalAppInfo Is Nothing) Then
            Exit Sub
        End If

        If (BXUpdateControl.IsUpdateServerReachable()) Then
            Me.StartDownloadUpdateInfoFromServerAsync()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CreateAndStartShadowCopy()
    End Sub

    ''' <summary>
    ''' The presence of the ini beside the running executable is the only marker that separates the
    ''' shadow copy from the original launch.
    ''' </summary>
    Private Function IsLaunchedApplicationAsShadowCopy() As Boolean
        Return (File.Exists(Path.Combine(Application.StartupPath, myIniFileName)))
    End Function

    ''' <summary>
    ''' Both branches point at the same files from different sides: the original instance aims at
    ''' the user data folder where it will place the copy, while the copy uses its own path and
    ''' folder.
    ''' </summary>
    Private Sub InitializeInstanceVariablesContainigAbsPaths()
        If (Not IsShadowCopy) Then
            myShadowCopyExecuteablePath = Path.Combine(Application.UserAppDataPath, Path.GetFileName(Application.ExecutablePath))
            myShadowCopyInfoPath = Path.Combine(Application.UserAppDataPath, myIniFileName)
        Else
            myShadowCopyExecuteablePath = Application.ExecutablePath
            myShadowCopyInfoPath = Path.Combine(Application.StartupPath, myIniFileName)
        End If
    End Sub

    Private Sub InitializeLanguage()
        Me.LinkLabel1.Text = Lang.GetString(BxUpdaterStringID.ShowProxySettings)
        Me.MultifunctionButtonButton.Text = Lang.GetString(BxUpdaterStringID.CheckForUpdates)
        Me.FilesizeLabel.Text = Lang.GetString(BxUpdaterStringID.FileSize) & ":"
        Me.DescriptionLabel.Text = Lang.GetString(BxUpdaterStringID.Description) & ":"
    End Sub

    ''' <summary>
    ''' Order matters: arguments are parsed first so "lang=" can override the culture default, then
    ''' the language table is built, and only after that are the shadow copy status and paths set up
    ''' and texts applied.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        'Creating Languagetable
        Dim lanChoice As BxUpdaterLanguage = BxUpdaterLanguage.English
        ' German is chosen only when the current culture's two-letter code is "de"; every other
        ' culture starts with English.
        If System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName = "de" Then
            lanChoice = BxUpdaterLanguage.German
        End If

        'Command line arguments
        If My.Application.CommandLineArgs.Count > 0 Then

            For Each argument As String In My.Application.CommandLineArgs
                ' "udp=" is matched case-sensitively; a folder that does not exist is dropped,
                ' which later makes CreateAndStartShadowCopy use the startup folder.
                If argument.StartsWith("udp=") Then
                    myUpdatePath = argument.Substring(4)

                    If (Not Directory.Exists(myUpdatePath)) Then
                        myUpdatePath = Nothing
                    End If

                ElseIf argument.Equals("/s") OrElse argument.Equals("/silent", StringComparison.OrdinalIgnoreCase) Then
                    'Silent mode
                    mySilentFlag = True
                    ' Silent mode starts fully transparent and off the taskbar; DisableSilentMode
                    ' makes the form visible again once user input or an error message is needed.
                    Opacity = 0
                    ShowInTaskbar = False
                ElseIf (argument.StartsWith("proxy=", StringComparison.OrdinalIgnoreCase)) Then

                    ' Surrounding quotes are removed, so proxy="host:8080" and proxy=host:8080
                    ' give the same text.
                    Dim proxystr As String = argument.Substring(6)
                    proxystr = proxystr.Trim(""""c)

                    'auto
                    'auto
                    'BXPROXY:4000
                    'BXPROXY

                    Dim m As Match = Regex.Match(proxystr, ":\d+$")
                    Dim proxyhostname As String = ""
                    Dim proxyPort As Integer = -1

                    If m.Success Then
                        proxyhostname = proxystr.Substring(0, m.Index)
                        proxyPort = CInt(proxystr.Substring(m.Index + 1).Trim())
                    Else
                        proxyhostname = proxystr
                    End If

                    ' Only "auto" without a port, in any case, selects proxy autodetection;
                    ' "auto:80" is treated as a manual host named auto on port 80.
                    If (proxyPort < 0) AndAlso (proxyhostname.Equals("auto", StringComparison.OrdinalIgnoreCase)) Then
                        Me.ProxySettings1.AutodetectProxyRadioButton.Checked = True
                    Else
                        Me.ProxySettings1.BxProxyManualEntry1.Hostname = proxyhostname
                        Me.ProxySettings1.BxProxyManualEntry1.PortNumber = proxyPort

                        Me.ProxySettings1.ManualProxyRadioButton.Checked = True
                    End If

                    ' The raw argument is kept so CreateAndStartShadowCopy can pass it unchanged
                    ' to the copy.
                    Me.myProxyCommandLineArgument = argument

                ElseIf argument.StartsWith("lang=", StringComparison.OrdinalIgnoreCase) Then
                    Try
                        ' The text after "lang=" must be an enum member name such as German; any
                        ' parse failure falls back to English instead of the culture default.
                        lanChoice = CType(CInt([Enum].Parse(GetType(BxUpdaterLanguage), argument.Substring(5))), BxUpdaterLanguage)
                    Catch ex As Exception
                        lanChoice = BxUpdaterLanguage.English
                    End Try
                End If
            Next

        End If


        Lang = New LanguageTable(lanChoice)
        ProxySettings1.UpdateLanguage()

        ' Must run before InitializeInstanceVariablesContainigAbsPaths, which picks its paths from
        ' this flag.
        Me.IsShadowCopy = Me.IsLaunchedApplicationAsShadowCopy()
        Me.InitializeInstanceVariablesContainigAbsPaths()
        Me.InitializeLanguage()
    End Sub

    ''' <summary>
    ''' The original instance never shows its form: it launches the shadow copy and ends the whole
    ''' application here.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        If (Me.IsShadowCopy) Then
            MyBase.OnLoad(e)
        Else
            CreateAndStartShadowCopy()
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' The update work starts only after the form is shown, so the progress display is visible
    ''' while the update list downloads.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        If (Not Me.IsShadowCopy) Then
            MsgBox(Lang.GetString(BxUpdaterStringID.InvalidApplicationStartMessage), MsgBoxStyle.Critical, Application.ProductName)
            Me.Close()
        End If

        InitializeShadowCopy()

        MyBase.OnShown(e)
    End Sub

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
    End Sub
#End Region

#Region "Ersetzen durch Download/Create SetupInfo"
    ''' <summary>
    ''' Parses the server's XML list, keeps entries whose product name matches the installed product
    ''' and whose minimum version the local install meets, and picks the highest of these. If that
    ''' entry is newer than the local version, it is stored in myOnlineUpdateInfo and the next state
    ''' depends on whether a matching setup file is already on disk.
    ''' </summary>
    Private Sub CheckAndCompareOnlineApp(ByVal xmlDump As String)
        ' Clearing the Tag makes the button start a new update check if no later state sets a Tag.
        MultifunctionButtonButton.Tag = Nothing

        Dim collectionInternet As OnlineAppInfoCollection = BXUpdateControl.DeserializeOnlieAppCollection(xmlDump)
        Dim appInfo As OnlineAppInfo = Nothing

        For Each ct As OnlineAppInfo In collectionInternet
            If (Not Me.ProductNameLabel.Text.Equals(ct.ProductName, StringComparison.OrdinalIgnoreCase)) Then
                Continue For
            End If

            ' Entries that need a newer base version are skipped; a local 2.3 install skips an
            ' entry with minimum 3.0 or with minimum 2.4.
            If mylocalAppInfo.VerisonInfo.ProductMajorPart < ct.MinimumMajorVersion Then
                Continue For
            End If

            If mylocalAppInfo.VerisonInfo.ProductMajorPart = ct.MinimumMajorVersion AndAlso _
                mylocalAppInfo.VerisonInfo.ProductMinorPart < ct.MinimumMinorVersion Then
                Continue For
            End If

            If appInfo Is Nothing Then
                appInfo = ct

            ElseIf (appInfo.VersionMajorPart < ct.VersionMajorPart) OrElse _
                   (appInfo.VersionMajorPart = ct.VersionMajorPart AndAlso appInfo.VersionMinorPart < ct.VersionMinorPart) OrElse _
                   (appInfo.VersionMajorPart = ct.VersionMajorPart AndAlso appInfo.VersionMinorPart = ct.VersionMinorPart AndAlso appInfo.VersionRevisionPart < ct.VersionRevisionPart) OrElse _
                   (appInfo.VersionMajorPart = ct.VersionMajorPart AndAlso appInfo.VersionMinorPart = ct.VersionMinorPart AndAlso appInfo.VersionRevisionPart = ct.VersionRevisionPart AndAlso appInfo.VersionPrivatePart < ct.VersionPrivatePart) Then

                appInfo = ct
            End If
        Next


        If Not appInfo Is Nothing Then
            CurrentVersionLabel.Text = String.Format(Lang.GetString(BxUpdaterStringID.CurrentVersionFormat), appInfo.DisplayVersion)
            ' Shows the size in megabytes; 5242880 bytes gives 5.
            FilesizeLabel.Text = String.Format(Lang.GetString(BxUpdaterStringID.FileSizeFormat), appInfo.FileSize / 1024 / 1024)

            DescriptionLabel.Text = Lang.GetString(BxUpdaterStringID.Description) & ":" & vbCrLf

            If Lang.CurrentLanguage = BxUpdaterLanguage.German Then
                DescriptionLabel.Text &= appInfo.DescriptionDE
            Else
                DescriptionLabel.Text &= appInfo.DescriptionEN
            End If

            ChangelogLinkLabel.Text = Lang.GetString(BxUpdaterStringID.ViewChangelog)
            ' The changelog address is also kept on the link's Tag.
            ChangelogLinkLabel.Tag = appInfo.ChangelogUrl

            If appInfo.VersionMajorPart > mylocalAppInfo.VerisonInfo.ProductMajorPart _
                OrElse (appInfo.VersionMajorPart = mylocalAppInfo.VerisonInfo.ProductMajorPart AndAlso appInfo.VersionMinorPart > mylocalAppInfo.VerisonInfo.ProductMinorPart) _
                OrElse (appInfo.VersionMajorPart = mylocalAppInfo.VerisonInfo.ProductMajorPart AndAlso appInfo.VersionMinorPart = mylocalAppInfo.VerisonInfo.ProductMinorPart AndAlso appInfo.VersionRevisionPart > mylocalAppInfo.VerisonInfo.ProductBuildPart) _
                OrElse (appInfo.VersionMajorPart = mylocalAppInfo.VerisonInfo.ProductMajorPart AndAlso appInfo.VersionMinorPart = mylocalAppInfo.VerisonInfo.ProductMinorPart AndAlso appInfo.VersionRevisionPart = mylocalAppInfo.VerisonInfo.ProductBuildPart AndAlso appInfo.VersionPrivatePart > mylocalAppInfo.VerisonInfo.ProductPrivatePart) Then

                myOnlineUpdateInfo = appInfo
                ' The setup is stored under its URL file name in the folder of this running copy;
                ' a URL ending in setup.exe maps to setup.exe there, which lets IsSetupAvailable
                ' find a file downloaded on an earlier run.
                myDownloadedSetupPath = Path.Combine(Application.StartupPath, Path.GetFileName(myOnlineUpdateInfo.SetupUrl))
            End If
        End If

        ' myOnlineUpdateInfo is only assigned when a newer version is found, so a value from an
        ' earlier check in the same session stays in place when a later check finds nothing newer.
        If Not myOnlineUpdateInfo Is Nothing Then
            If mySilentFlag Then
                ' An available update always needs the user, so silent mode ends here.
                DisableSilentMode()
            End If

            If IsSetupAvailable() Then

                If Not IsChecksumValid() Then

                    ' When a leftover setup fails the checksum during the initial check, it is
                    ' quietly offered for download again; in any other state the user may choose
                    ' to install it anyway.
                    If State = UpdateState.LoadingUpdateInfo Then
                        State = UpdateState.ReadyToDownloadSetup
                        Exit Sub
                    Else
                        Dim msg As String = Lang.GetString(BxUpdaterStringID.ChecksumVerificationFailed)

                        Dim res As MsgBoxResult = MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                        If res = MsgBoxResult.No Then
                            State = UpdateState.ReadyToDownloadSetup
                            Exit Sub
                        End If
                    End If
                End If

                State = UpdateState.ReadyToInstallUpdate

            Else
                State = UpdateState.ReadyToDownloadSetup
            End If

        Else
            ' Only when no newer version exists does a silent run close on its own without showing
            ' anything.
            State = UpdateState.AlreadyUpToDate

            If (mySilentFlag) Then
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Progress is shown in megabytes for the setup, bytes for the update list and kilobytes for
    ''' the changelog, matching the format string chosen for each state.
    ''' </summary>
    Private Sub BxWebLoader1_ProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles BxWebLoader1.ProgressChanged
        Me.ProgressBar1.Value = e.ProgressPercentage

        If myState = Form1.UpdateState.LoadingSetup Then
            ProgressLabel.Text = String.Format(Lang.GetString(BxUpdaterStringID.DownloadingUpdateFormat), e.BytesReceived / 1024 / 1024, e.TotalBytesToReceive / 1024 / 1024)
        ElseIf myState = Form1.UpdateState.LoadingUpdateInfo Then
            ProgressLabel.Text = String.Format(Lang.GetString(BxUpdaterStringID.DownloadingUpdateInformationFormat), e.BytesReceived, e.TotalBytesToReceive)
        ElseIf State = UpdateState.LoadingChangelog Then
            ProgressLabel.Text = String.Format(Lang.GetString(BxUpdaterStringID.OpeningChangelogFormat), e.BytesReceived / 1024, e.TotalBytesToReceive / 1024)
        End If
    End Sub

    ''' <summary>
    ''' Animates the proxy drawer between heights 0 and 150 by changing it step by step and growing
    ''' or shrinking the window by the same amount. When an end is reached it stops, swaps the link
    ''' text, flips OpenDrawer for the next run and resets the step.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim oldHeight As Integer = Me.ProxySettings1.Height

        If OpenDrawer Then
            ProxySettings1.Height = Math.Min(ProxySettings1.Height + IncSpeed, 150)
        Else
            ProxySettings1.Height = Math.Max(0, ProxySettings1.Height - IncSpeed)
        End If

        Dim delta As Integer = ProxySettings1.Height - oldHeight

        ' The window is resized only in the normal window state; when maximized or minimized, only
        ' the drawer changes height.
        If Me.WindowState = FormWindowState.Normal Then
            Me.Height += delta
        End If

        IncSpeed = Math.Max(IncSpeed + 2, 12)

        If ProxySettings1.Height = 0 OrElse ProxySettings1.Height = 150 Then
            Timer1.Enabled = False
            If OpenDrawer Then
                LinkLabel1.Text = Lang.GetString(BxUpdaterStringID.HideProxySettings)
            Else
                LinkLabel1.Text = Lang.GetString(BxUpdaterStringID.ShowProxySettings)
            End If
            OpenDrawer = Not OpenDrawer
            Me.IncSpeed = 1
        End If
    End Sub

    ''' <summary>
    ''' Each click only starts the timer; the direction comes from OpenDrawer, which the previous
    ''' animation left flipped.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Timer1.Enabled = True
    End Sub

#End Region

    ''' <summary>
    ''' Reads version info for the product in the given folder; a Nothing result marks the folder as
    ''' not updateable. It is also called after a finished install so the installed version label
    ''' shows the new version.
    ''' </summary>
    Private Sub InspectUpdateFolder(ByVal aPath As String)
        'Versioninfo auslesen und anzeigen
        mylocalAppInfo = BXUpdateControl.GetApplicationInfo(aPath)

        If mylocalAppInfo Is Nothing Then
            State = UpdateState.NoUpdateableProgramFound
            Exit Sub
        End If

        ProductNameLabel.Text = mylocalAppInfo.VerisonInfo.ProductName
        InstalledVersionLabel.Text = Lang.GetString(BxUpdaterStringID.InstalledVersion)
        InstalledVersionLabel.Text &= mylocalAppInfo.VerisonInfo.ProductVersion
    End Sub

    ''' <summary>
    ''' The button is hidden only in ValidateSetup and Installing, so closing is blocked exactly
    ''' while the setup is being checked or run.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        If Not MultifunctionButtonButton.Visible Then
            e.Cancel = True
        End If

        MyBase.OnClosing(e)
    End Sub

    ''' <summary>
    ''' Starts the downloaded setup and waits for it while keeping the form responsive, polling
    ''' every 100 ms with DoEvents. Only exit code 0 counts as success; a thrown exception ends the
    ''' function without a return value, which makes it return False.
    ''' </summary>
    Private Function ExecuteSetup() As Boolean
        Try
            Using myProcess As Process = Process.Start(myDownloadedSetupPath)

                While Not myProcess.HasExited
                    Threading.Thread.Sleep(100)
                    Application.DoEvents()
                End While

                Return myProcess.ExitCode = 0
            End Using

        Catch aExc As System.ComponentModel.Win32Exception
            ' A Win32Exception with this native code is dropped without a message, while any other
            ' start failure is shown.
            If (aExc.NativeErrorCode <> 1223) Then
                MsgBox(aExc.Message, MsgBoxStyle.Critical)
            End If
        Catch aExc As Exception
            MsgBox(aExc.ToString(), MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Finds every running process whose main module path starts with the update folder and asks
    ''' the user to close them. Retry scans again, Abort returns False, Ignore returns True, and
    ''' when no such process is left the loop ends with True.
    ''' </summary>
    Private Function CloseLockingProcesses() As Boolean
        Dim myLockingProcesses As New List(Of Process)
        Dim proceed As Boolean = True

        Do
            For Each p As Process In myLockingProcesses
                ' Handles from the previous pass are released before each new scan so Process
                ' objects are not kept between retries.
                p.Dispose()
            Next
            myLockingProcesses.Clear()

            For Each p As Process In Process.GetProcesses
                Try
                    ' Reading MainModule throws for processes that cannot be inspected; those are
                    ' disposed and left out of the list.
                    If (p.MainModule.FileName.StartsWith(myUpdatePath)) Then
                        myLockingProcesses.Add(p)
                    Else
                        p.Dispose()
                    End If
                Catch ex As Exception
                    p.Dispose()
                End Try
            Next

            If myLockingProcesses.Count > 0 Then
                Dim myMessage As String = Lang.GetString(BxUpdaterStringID.ApplicationsToCloseMessage)
                myMessage &= vbCrLf & vbCrLf

                For Each p As Process In myLockingProcesses
                    myMessage &= "   ●" & Path.GetFileName(p.MainModule.FileName) & vbCrLf
                Next

                ' The MsgBox result is cast to DialogResult, relying on matching Abort, Retry and
                ' Ignore values in both enums.
                Dim result As DialogResult = CType(MsgBox(myMessage, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Information, My.Application.Info.ProductName), DialogResult)

                If result = DialogResult.Abort Then
                    proceed = False
                    Exit Do
                ElseIf result = DialogResult.Ignore Then
                    proceed = True
                    Exit Do
                End If
            End If
        Loop While myLockingProcesses.Count > 0

        For Each p As Process In myLockingProcesses
            p.Dispose()
        Next

        Return proceed
    End Function

    ''' <summary>
    ''' Runs the install steps in order: switch to Installing, which hides the button and blocks
    ''' closing, clear locking processes, run the setup, then reread the installed version. Any
    ''' refusal or failure returns to ReadyToInstallUpdate so the user can try again.
    ''' </summary>
    Private Sub InstallUpdate()
        State = UpdateState.Installing

        If Not CloseLockingProcesses() Then
            State = UpdateState.ReadyToInstallUpdate
            Exit Sub
        End If

        Dim failed As Boolean = Not ExecuteSetup()

        If failed Then
            MsgBox(Lang.GetString(BxUpdaterStringID.SetupAbortedOrFailed), MsgBoxStyle.Exclamation, My.Application.Info.ProductName)
            State = UpdateState.ReadyToInstallUpdate
            Exit Sub
        End If

        ' Refreshes the installed version label from the folder before the completed state is
        ' shown.
        InspectUpdateFolder(myUpdatePath)

        State = UpdateState.SetupComplete
    End Sub

    ''' <summary>
    ''' Hashes the downloaded setup with SHA-1 and compares it with the server checksum, ignoring
    ''' case. BitConverter gives "AB-CD-..." which becomes "ABCD...", 40 hex characters for the
    ''' 20-byte hash; a missing server checksum always counts as a mismatch.
    ''' </summary>
    Private Function IsChecksumValid() As Boolean
        Dim local As String
        Dim sha As New SHA1CryptoServiceProvider()

        local = String.Empty
        Using fs As New FileStream(myDownloadedSetupPath, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim a As Byte() = sha.ComputeHash(fs)
            local = BitConverter.ToString(a).Replace("-", "")
        End Using

        Return Not (myOnlineUpdateInfo.Checksum Is Nothing OrElse Not myOnlineUpdateInfo.Checksum.Equals(local, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' Only starts the closing animation when the drawer is at least partly open; it sets
    ''' OpenDrawer to False first so Timer1_Tick shrinks it.
    ''' </summary>
    Private Sub CloseProxySettingDrawer()
        If ProxySettings1.Height > 0 Then
            OpenDrawer = False
            Timer1.Enabled = True
        End If
    End Sub

    Private Function IsSetupAvailable() As Boolean
        If (myDownloadedSetupPath Is Nothing OrElse Not File.Exists(myDownloadedSetupPath)) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Downloads the update list text from the loader's current Url; the result arrives in
    ''' DownloadOfOnlineInfoComplete.
    ''' </summary>
    Private Sub StartDownloadUpdateInfoFromServerAsync()
        State = UpdateState.LoadingUpdateInfo
        ProgressLabel.Text = Lang.GetString(BxUpdaterStringID.LoadingOnlineInformationen)
        BxWebLoader1.LoadTextAsync()
    End Sub

    ''' <summary>
    ''' On failure the state returns to None so the button offers a new check; on success the text
    ''' carried in UserState is passed to CheckAndCompareOnlineApp.
    ''' </summary>
    Private Sub DownloadOfOnlineInfoComplete(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs) Handles BxWebLoader1.DownloadComplete
        If (e.Error IsNot Nothing) Then
            MsgBox(e.Error.Message, MsgBoxStyle.Critical)
            MultifunctionButtonButton.Enabled = True
            State = UpdateState.None

            If mySilentFlag Then
                Me.DisableSilentMode()
            End If

        Else
            ProgressBar1.Value = 100
            ProgressLabel.Visible = False
            ProgressBar1.Visible = False
            MultifunctionButtonButton.Enabled = True
            Dim s As String = CStr(e.UserState)
            Me.CheckAndCompareOnlineApp(s)
        End If
    End Sub

    ''' <summary>
    ''' The loader Url is pointed at the setup before the file download starts; the result arrives
    ''' in FileDownloadComplete, which forwards it here while the state is LoadingSetup.
    ''' </summary>
    Private Sub StartDownloadOfSetupFromServerAsync()
        BxWebLoader1.Url = myOnlineUpdateInfo.SetupUrl
        ProgressBar1.Value = 0
        ProgressBar1.Visible = True
        ProgressLabel.Visible = True
        State = UpdateState.LoadingSetup
        BxWebLoader1.LoadFileAsync(myDownloadedSetupPath)
    End Sub

    ''' <summary>
    ''' After a setup download, ValidateSetup is shown while the hash is checked. A match installs
    ''' at once, and a mismatch lets the user choose between installing anyway and
    ''' ValidateSetupFailed, whose button downloads again.
    ''' </summary>
    Private Sub DownloadOfSetupIsComplete(ByVal e As AsyncCompletedEventArgs)
        If e.Error IsNot Nothing Then
            If e.Cancelled Then
                If IO.File.Exists(Me.myDownloadedSetupPath) Then
                    IO.File.Delete(Me.myDownloadedSetupPath)
                End If
            Else
                MsgBox(e.Error.Message, MsgBoxStyle.Critical, My.Application.Info.ProductName)
            End If

            State = UpdateState.ReadyToDownloadSetup
        Else
            State = UpdateState.ValidateSetup

            If Me.IsChecksumValid Then
                State = UpdateState.ReadyToInstallUpdate
                InstallUpdate()
            Else
                Dim msg As String = Lang.GetString(BxUpdaterStringID.ChecksumVerificationFailed)

                Dim res As MsgBoxResult = MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                If res = MsgBoxResult.No Then
                    State = UpdateState.ValidateSetupFailed
                Else
                    State = UpdateState.ReadyToInstallUpdate
                    InstallUpdate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Undoes the silent startup settings and clears the flag, so later silent-only steps such as
    ''' closing automatically are skipped.
    ''' </summary>
    Private Sub DisableSilentMode()
        Opacity = 1
        ShowInTaskbar = True
        mySilentFlag = False
    End Sub

    ''' <summary>
    ''' Shared completion handler for setup and changelog file downloads, sent by the current State.
    ''' On error or cancel it removes a partial changelog and resets the loader to the update list
    ''' address, because StartDownloadUpdateInfoFromServerAsync does not set the Url itself, then
    ''' returns to the initial state.
    ''' </summary>
    Private Sub FileDownloadComplete(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs) Handles BxWebLoader1.DownloadFileComplete
        If e.Error IsNot Nothing Then
            If Not e.Cancelled Then
                MsgBox(e.Error.ToString, MsgBoxStyle.Critical)
            End If

            If State = UpdateState.LoadingChangelog AndAlso File.Exists(myLocalChangelogPath) Then
                File.Delete(myLocalChangelogPath)
            End If

            Me.BxWebLoader1.Url = "http://updates.vendor.example/info/test.xml"
            Me.State = UpdateState.None
            MultifunctionButtonButton.Tag = Nothing

            If mySilentFlag Then
                Me.DisableSilentMode()
            End If
        Else
            If Me.State = UpdateState.LoadingSetup Then
                Me.DownloadOfSetupIsComplete(e)
            ElseIf State = UpdateState.LoadingChangelog Then
                Me.DownloadOfChangelogIsCompleted(e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Dispatches on the Tag left by OnStateChanged or CheckAndCompareOnlineApp; the Tag
    ''' comparisons are string equality checks against the exact texts set there.
    ''' </summary>
    Private Sub Button_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MultifunctionButtonButton.Click
        If sender Is Me.MultifunctionButtonButton Then

            If MultifunctionButtonButton.Tag Is Nothing Then
                StartDownloadUpdateInfoFromServerAsync()
            ElseIf MultifunctionButtonButton.Tag = "Download and Install Updates" Then
                StartDownloadOfSetupFromServerAsync()
            ElseIf MultifunctionButtonButton.Tag = "Cancel" Then
                BxWebLoader1.Cancel()
            ElseIf MultifunctionButtonButton.Tag = "Close" Then
                Me.Close()
            ElseIf MultifunctionButtonButton.Tag = "Install Update" Then
                InstallUpdate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opening the changelog needs a program registered for .pdf. An already downloaded copy is
    ''' reopened, and a file still open in a viewer is reopened instead of downloaded again, since
    ''' the download would have to overwrite it.
    ''' </summary>
    Private Sub StartDownloadOfChangelogAsync(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ChangelogLinkLabel.LinkClicked
        Dim pdfAssociationPath As String = FileHelper.GetAssociationPathForExtention(".pdf")

        If pdfAssociationPath Is Nothing Then
            MsgBox(Lang.GetString(BxUpdaterStringID.PdfViewerNeededMesssage), MsgBoxStyle.Information, My.Application.Info.ProductName)
            Exit Sub
        End If

        If myLocalChangelogPath IsNot Nothing AndAlso File.Exists(myLocalChangelogPath) Then
            'We already downloaded and opened the changelog. So don't do it again
            System.Diagnostics.Process.Start(myLocalChangelogPath)
            Exit Sub
        End If

        Dim fileName As String = Path.GetFileName(myOnlineUpdateInfo.ChangelogUrl)
        ' The changelog is stored under its URL file name in the folder of this running copy,
        ' beside the setup file.
        myLocalChangelogPath = Path.Combine(Application.StartupPath, fileName)

        If FileHelper.FileInUse(myLocalChangelogPath) Then
            System.Diagnostics.Process.Start(myLocalChangelogPath)
            Exit Sub
        End If

        State = UpdateState.LoadingChangelog
        BxWebLoader1.Url = myOnlineUpdateInfo.ChangelogUrl
        BxWebLoader1.LoadFileAsync(myLocalChangelogPath)
    End Sub

    ''' <summary>
    ''' After the changelog opens, the state depends on the setup file: a file that exists and
    ''' passes the checksum leads to ReadyToInstallUpdate, otherwise the setup is offered for
    ''' download.
    ''' </summary>
    Private Sub DownloadOfChangelogIsCompleted(ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        ' Partial files from a failed or cancelled download are deleted so the next click does not
        ' open a truncated changelog.
        If (e.Error IsNot Nothing OrElse e.Cancelled) Then
            If File.Exists(myLocalChangelogPath) Then
                File.Delete(myLocalChangelogPath)
            End If
            If Not e.Cancelled Then
                MsgBox(e.Error.Message, MsgBoxStyle.Critical, My.Application.Info.ProductName)
            End If
            State = UpdateState.ReadyToDownloadSetup
        Else
            If File.Exists(myLocalChangelogPath) Then
                System.Diagnostics.Process.Start(myLocalChangelogPath)
            End If

            If (Me.IsSetupAvailable AndAlso Me.IsChecksumValid) Then
                State = UpdateState.ReadyToInstallUpdate
            Else
                State = UpdateState.ReadyToDownloadSetup
            End If
        End If
    End Sub
End Class
