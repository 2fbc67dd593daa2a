Namespace SetupHelper
''' <summary>
''' Declare Ansi binds to SetupCopyOEMInfA, so path strings are marshalled in the system ANSI code
''' page.
''' </summary>
Class SetupApi

    ''' <summary>
    ''' Declaration des SetupAPI Aufrufes zum Installieren von Treibern
    ''' </summary>
    Public Declare Ansi Function SetupCopyOEMInf Lib "setupapi" Alias "SetupCopyOEMInfA" (ByVal infFilePath As String, ByVal OEMSoureMediaLocation As String, ByVal oemSourceMediaType As Integer, ByVal copyStyle As Integer, ByVal destinationFilePath As Text.StringBuilder, ByVal destinationFileNameSize As Integer, ByRef requiredSize As Integer, ByVal destinationInfFileNameComponent As Text.StringBuilder) As Boolean

End Class
End Namespace
