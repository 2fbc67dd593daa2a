Namespace Bridalio.Shared.CALTAVEX
''' <summary>
''' This carries no data, only the default constructor and message.
''' </summary>
Public Class CaltaVexLoadMotorolaSRecordFieldInvalidException
    Inherits System.Exception

End Class
End Namespace
