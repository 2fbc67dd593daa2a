Option Strict On
Option Explicit On

Imports System.Management

Namespace Bridalio.Shared

    ''' <summary>
    ''' This class contains the information about the current hardware environment
    ''' </summary>
    ''' <remarks></remarks>
    Public NotInheritable Class BxHardwareInfo

        ''' <summary>
        ''' Process-wide value, Nothing until first set. There is no locking, so readers see
        ''' whichever value was stored last.
        ''' </summary>
        Private Shared _theConnectedProgrammerList As String

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Returns a list of connected Programmers
        ''' </summary>
        ''' <value>list of connected programmers</value>
        ''' <returns>list of connected programmers</returns>
        Public Shared Property ConnectedProgrammerList() As String
            Get
                Return _theConnectedProgrammerList
            End Get
            Set(ByVal value As String)
                _theConnectedProgrammerList = value
            End Set
        End Property

    End Class

End Namespace
