Namespace Bridalio.Shared.CALTAVEX
Public Class CaltaVexLoadRecordException
    Inherits System.Exception

    ''' <summary>
    ''' Raised when a line's record syntax is invalid; the number goes into the message and is also
    ''' kept for LineNumber.
    ''' </summary>
    Sub New(ByVal LineNumber As Integer)
        MyBase.New(String.Format("Record syntax error in line {0}", LineNumber))
        mLineNumber = LineNumber
    End Sub

    ''' <summary>
    ''' Set once in the constructor and never changed afterwards.
    ''' </summary>
    Private mLineNumber As Integer

    Public ReadOnly Property LineNumber() As Integer
        Get
            Return mLineNumber
        End Get
    End Property

End Class
End Namespace
