Imports System.IO
Imports System.Reflection

Namespace Deployment.Locations

    ''' <summary>
    ''' The folder the program's libraries were installed to. The databases ship beside them.
    ''' </summary>
    Public NotInheritable Class AppLocation

        Private Shared ReadOnly _info As New AppLocation()

        Private ReadOnly _directoryPath As String

        Private Sub New()
            ' CodeBase names the original file even when the runtime loads a shadow copy, so the
            ' folder is the install folder and not the copy's temporary one.
            Dim asm As Assembly = GetType(AppLocation).Assembly
            Dim location As String
            Try
                location = New Uri(asm.CodeBase).LocalPath
            Catch ex As Exception
                location = asm.Location
            End Try
            _directoryPath = Path.GetDirectoryName(location)
        End Sub

        ''' <summary>The location of this installation.</summary>
        Public Shared ReadOnly Property Info As AppLocation
            Get
                Return _info
            End Get
        End Property

        ''' <summary>Full path of the install folder, without a trailing separator.</summary>
        Public ReadOnly Property DirectoryPath As String
            Get
                Return _directoryPath
            End Get
        End Property

    End Class

End Namespace
