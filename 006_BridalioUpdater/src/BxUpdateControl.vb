Imports System.Diagnostics
Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization

Public Enum BxUpdaterStringID
    Close
    Description
    Retry
    ProductIsNotUpdateable
    ShowProxySettings
    CheckForUpdates
    FileSize
    ReleaseNotes
    SoftwareUpdate
    ASoftwareUpdateIsAvailable
    ValidatingSetup
    DownloadAndInstall
    InitializeDownloadOfChangelog
    AbortDownload
    TheSoftwareIsUpToDate
    UpdateIsInstallingMessage
    AnotherUpdaterWarningMessage
    UnableToLocateTheIniFile
    InvalidApplicationStartMessage
    CurrentVersionFormat
    FileSizeFormat
    ViewChangelog
    ChecksumVerificationFailed
    DownloadingUpdateFormat
    DownloadingUpdateInformationFormat
    OpeningChangelogFormat
    HideProxySettings
    InstalledVersion
    ApplicationsToCloseMessage
    SetupAbortedOrFailed
    LoadingOnlineInformationen
    PdfViewerNeededMesssage
    ConfigureProxyServerHeadline
    NoProxy
    AutodetectProxyServerSettings
    ManualProxyConfiguration
    InstallUpdate
    TheUpdateIsReadyToInstall
    InformUserToSetupInternetConnection
    CheckingServerAvailability
End Enum

Public Enum BxUpdaterLanguage
    English
    German
End Enum

Public Enum BxProxyMode
    Auto
    None
    User
End Enum

Public Class BXUpdateControl
    Public Shared Function CurrentUserHasFullTrustForFolder(aDirectory As String) As Boolean
        Dim di As New DirectoryInfo(aDirectory)
        Dim acl As DirectorySecurity = di.GetAccessControl()
        Dim currentUserSid As String
        Using currentUser As WindowsIdentity = WindowsIdentity.GetCurrent()
            currentUserSid = currentUser.User.Value
        End Using
        ' Inherited rules are included, and identities come back as SIDs so they compare with the
        ' current user's SID; rules naming a group the user belongs to never match.
        Dim rules As AuthorizationRuleCollection =
                acl.GetAccessRules(True, True, GetType(SecurityIdentifier))
        For i As Integer = 0 To rules.Count - 1
            Dim rule As FileSystemAccessRule = TryCast(rules(i), FileSystemAccessRule)
            If rule IsNot Nothing Then
                If rule.IdentityReference.Value = currentUserSid Then
                    If rule.AccessControlType = AccessControlType.Deny Then
                        If (rule.FileSystemRights And FileSystemRights.FullControl) <> 0 Then
                            Return False
                        End If
                    ' All FullControl bits must be present; a rule granting only Modify or Write
                    ' does not count.
                    ElseIf (rule.FileSystemRights And FileSystemRights.FullControl) = FileSystemRights.FullControl Then
                        Return True
                    End If
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' The update server: the environment variable BXUPDATER_SERVER (e.g. http://127.0.0.1:8765)
    ''' replaces the scheme, host and port of aUrl; unset, aUrl stays as it is.
    ''' </summary>
    Public Shared Function ServerUrl(aUrl As String) As String
        Dim server As String = Environment.GetEnvironmentVariable("BXUPDATER_SERVER")
        If String.IsNullOrEmpty(server) Then Return aUrl
        Return server.TrimEnd("/"c) & New Uri(aUrl).PathAndQuery
    End Function

    Public Shared Function GetApplicationInfo(aStartupPath As String) As BxAppInfo
        Dim di = New DirectoryInfo(aStartupPath)
        ' The first matching file in GetFiles order wins if both programs exist; Nothing when
        ' neither is found.
        For Each fi As FileInfo In di.GetFiles("*.exe")
            If fi.Name.Equals("prog-studio.exe", StringComparison.OrdinalIgnoreCase) Then
                Dim info = FileVersionInfo.GetVersionInfo(fi.FullName)
                Return New BxAppInfo(info)
            End If
            If fi.Name.Equals("prog-express.exe", StringComparison.OrdinalIgnoreCase) Then
                Dim info = FileVersionInfo.GetVersionInfo(fi.FullName)
                Return New BxAppInfo(info)
            End If
        Next
        Return Nothing
    End Function

    Public Shared Function DeserializeOnlieAppCollection(data As String) As OnlineAppInfoCollection
        Dim serializer As XmlSerializer = New XmlSerializer(GetType(OnlineAppInfoCollection))
        Dim buffer() As Byte = System.Text.Encoding.UTF8.GetBytes(data)
        Using ms As New MemoryStream(buffer)
            Try
                Dim appCollection As OnlineAppInfoCollection = Nothing
                Dim settings As New XmlReaderSettings()
                ' Prohibit makes a document with a DOCTYPE throw rather than be parsed, so it ends
                ' in the catch below and yields an empty collection.
                settings.DtdProcessing = DtdProcessing.Prohibit
                settings.XmlResolver = Nothing
                Using reader As XmlReader = XmlReader.Create(ms, settings)
                    appCollection = serializer.Deserialize(reader)
                End Using
                Return appCollection
            Catch ex As Exception
                Return New OnlineAppInfoCollection
            End Try
        End Using
    End Function

End Class
