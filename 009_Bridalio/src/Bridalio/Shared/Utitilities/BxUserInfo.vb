Imports System.Security.Principal

Namespace Bridalio.Shared.Utitilities
  Public Class BxUserInfo

    ''' <summary>
    ''' returns true if user has windows admin rights
    ''' for linux and mac always false
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function IsAdmin() As Boolean

      ' Root is not checked on Linux or macOS.
      If BxOSInfo.IsLinuxOrMacOS() Then
        'on linux and macos users are rarely logged in as root, so return false here
        Return False
      End If
      Try
        Dim i As WindowsIdentity = WindowsIdentity.GetCurrent()
        Dim p As New WindowsPrincipal(i)
        ' Under UAC, a non-elevated process of an administrator gets False.
        Return p.IsInRole(WindowsBuiltInRole.Administrator)
      Catch ex As Exception
        Return False
      End Try

    End Function

  End Class
End Namespace
