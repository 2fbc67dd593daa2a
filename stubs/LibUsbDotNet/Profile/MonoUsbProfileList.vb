' Stand-in for LibUsbDotNet's MonoLibUsb.Profile.MonoUsbProfileList: the devices on the (simulated)
' bus as of the last Refresh.
Imports MonoLibUsb.Simulation

Namespace MonoLibUsb.Profile

    Public Class MonoUsbProfileList
        Implements IEnumerable(Of MonoUsbProfile)

        Private ReadOnly _profiles As New List(Of MonoUsbProfile)()

        ''' <summary>
        ''' Replaces the list with the devices attached now; returns their count, or a negative
        ''' MonoUsbError for an invalid session.
        ''' </summary>
        Public Function Refresh(session As MonoUsbSessionHandle) As Integer
            Close()
            If session Is Nothing OrElse session.IsInvalid Then Return MonoUsbError.ErrorInvalidParam
            For Each d As SimulatedDevice In session.Bus.Devices
                _profiles.Add(New MonoUsbProfile(session.Bus, d))
            Next
            Return _profiles.Count
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return _profiles.Count
            End Get
        End Property

        Public Function GetList() As List(Of MonoUsbProfile)
            Return New List(Of MonoUsbProfile)(_profiles)
        End Function

        Public Sub Close()
            For Each p In _profiles
                p.Close()
            Next
            _profiles.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of MonoUsbProfile) Implements IEnumerable(Of MonoUsbProfile).GetEnumerator
            Return GetList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace
