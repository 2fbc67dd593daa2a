Public MustInherit Class RemoteCommand
    Implements IRemoteCommand

    Public MustOverride Sub Execute(ByVal context As MainForm) Implements IRemoteCommand.Execute

#Region "Constructors"

    Protected Sub New()
        ' no-op
    End Sub

#End Region

    ''' <summary>
    ''' Always True; subclasses cannot change this because it is not Overridable.
    ''' </summary>
    Public Function IsValid() As Boolean Implements IRemoteCommand.IsValid
        Return True
    End Function

End Class
