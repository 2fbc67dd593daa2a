Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Reflection

Namespace Bridalio.[Shared].Security
Public Class BridalioLicenceProvider
    Inherits LicenseProvider

    ''' <summary>
    ''' Grants a licence when the full name of any assembly loaded in the current AppDomain contains
    ''' the given public key token. Otherwise it returns Nothing.
    ''' </summary>
    Public Overrides Function GetLicense(ByVal context As LicenseContext, ByVal type As Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As License
        For Each loadedAssembly As Assembly In AppDomain.CurrentDomain.GetAssemblies()
            Dim name As String = loadedAssembly.FullName

            If Regex.IsMatch(name, "PublicKeyToken=e6bf3e7228a9d216") Then
                Return New BridalioLicence
            End If
        Next

        Return Nothing
    End Function
End Class
End Namespace
