Namespace Bridalio.Shared.CALTAVEX
''' <summary>
''' This carries no data, only the default constructor and message.
''' </summary>
Public Class CaltaVexLoadMotorolaSRecordTypInvalidException
    Inherits System.Exception

End Class
End Namespace
