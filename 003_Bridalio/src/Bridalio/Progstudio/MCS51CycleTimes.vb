Namespace Bridalio.Progstudio
    ''' <summary>
    ''' Has no members and is sealed, so it cannot be a base type.
    ''' </summary>
    Public NotInheritable Class MCS51CycleTimes
    End Class
End Namespace
