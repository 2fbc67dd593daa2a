Imports System.Security.AccessControl
Imports System.IO
Imports System.Security.Principal
Imports System.Net.NetworkInformation
Imports System.Xml.Serialization

Public Class BXUpdateControl

    ''' <summary>
    ''' Only rules naming the current user's own SID are examined. Throws if the folder is missing
    ''' or its access control list cannot be read.
    ''' </summary>
    Public Shared Function CurrentUserHasFullTrustForFolder(ByVal aDirectory As String) As Boolean
        Dim di As New DirectoryInfo(aDirectory)
        Dim acl As DirectorySecurity = di.GetAccessControl()


        ' Hole ein WindowsIdentity-Objekt, das den aktuellen Benutzer repraesentiert.
        ' Aufgrund der IDisposable-Implementierung von WindowsIdentity 
        ' sollte Dispose beim abschliessenden Beenden verwendet werden.
        Using currentUser As WindowsIdentity = WindowsIdentity.GetCurrent()

        ' Inherited rules are included, and identities come back as SIDs so they compare as
        ' strings with currentUser.User.Value.
        Dim accessRuleCollection As AuthorizationRuleCollection = acl.GetAccessRules(True, True, GetType(SecurityIdentifier))

        Dim i As Integer
        For i = 0 To accessRuleCollection.Count - 1
            Dim currentAcessRule As FileSystemAccessRule = TryCast(accessRuleCollection.Item(i), FileSystemAccessRule)

            ' The mask test needs every FullControl bit; a rule granting only Modify does not
            ' count.
            If currentAcessRule IsNot Nothing Then
                ' Prüfen das die zu prüfende Regel sich auf den Aktuellen Windows Benutzer bezieht
                If Not currentAcessRule.IdentityReference.Value = currentUser.User.Value Then
                    ' Nicht unser Mann also weiterziehen
                    Continue For
                End If

                If currentAcessRule.AccessControlType = AccessControlType.Deny Then
                    Return False
                End If

                ' Prüfen ob der Aktuelle Benutzer FullControll für den Ordner hat
                If (currentAcessRule.FileSystemRights And FileSystemRights.FullControl) = FileSystemRights.FullControl Then
                    ' Read and write permissions
                    Return True

                End If
            End If
        Next
        End Using


        Return False
    End Function

    ''' <summary>
    ''' Returns the first of the two known executables found, matched case-insensitively, or Nothing
    ''' when neither exists.
    ''' </summary>
    Public Shared Function GetApplicationInfo(ByVal aStartupPath As String) As BxAppInfo
        Dim di As New DirectoryInfo(aStartupPath)
        Dim fileList As FileInfo() = di.GetFiles("*.exe")

        For Each file As FileInfo In fileList

            If file.Name.Equals("prog-studio.exe", StringComparison.OrdinalIgnoreCase) Then
                Dim versionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(file.FullName)
                Return New BxAppInfo(KnownProgram.ProgStudio, file, versionInfo)
            End If

            If file.Name.Equals("prog-express.exe", StringComparison.OrdinalIgnoreCase) Then
                Dim versionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(file.FullName)
                Return New BxAppInfo(KnownProgram.ProgExpress, file, versionInfo)
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Any deserialization error yields an empty collection instead of an exception.
    ''' </summary>
    Public Shared Function DeserializeOnlieAppCollection(ByVal data As String) As OnlineAppInfoCollection
        ' Serilaisierung
        Dim Xml As New XmlSerializer(GetType(OnlineAppInfoCollection))
        Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(data)
        Using Reader As New MemoryStream(bytes)
            Try
                Return DirectCast(Xml.Deserialize(Reader), OnlineAppInfoCollection)
            Catch ex As Exception
                Return New OnlineAppInfoCollection
            End Try
        End Using

    End Function

    ''' <summary>
    ''' Sends one ICMP echo with a 1500 ms timeout; any exception, such as an unresolvable name,
    ''' counts as unreachable.
    ''' </summary>
    Public Shared Function IsUpdateServerReachable() As Boolean
        Using ping As Ping = New Ping()
        Dim reply As PingReply
        Try
            reply = ping.Send("www.update-host.example", 1500)
            Return reply.Status = IPStatus.Success
        Catch ex As Exception
            Return False
        End Try
        End Using
    End Function

End Class
