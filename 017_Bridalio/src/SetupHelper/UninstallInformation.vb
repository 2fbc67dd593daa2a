Imports Microsoft.Win32
Namespace SetupHelper
''' <summary>
''' ProgramName becomes the registry key name; the other properties become its values.
''' </summary>
Public Class UninstallInformation
    Public Property ProgramName As String
    Public Property DisplayName As String
    Public Property DisplayVersion As String
    Public Property Publisher As String
    Public Property UninstallString As String
End Class
End Namespace
