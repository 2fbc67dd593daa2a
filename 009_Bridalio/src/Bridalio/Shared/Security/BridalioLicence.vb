Imports System.ComponentModel

Namespace Bridalio.[Shared].Security
''' <summary>
''' Licence returned by BridalioLicenceProvider; it holds no resources, so Dispose does nothing.
''' </summary>
Public Class BridalioLicence
    Inherits License

    Public Overrides Sub Dispose()
        ' Nothing to do
    End Sub

    Public Overrides ReadOnly Property LicenseKey() As String
        Get
            Return "LICENCE-KEY-PLACEHOLDER"
        End Get
    End Property
End Class
End Namespace
