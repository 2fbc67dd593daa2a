Namespace ParseFailures
''' <summary>
''' The class is marked serializable and has the protected deserialization constructor, so instances
''' can go through the standard formatter.
''' </summary>
<Serializable > _
Friend Class ParseFailureException
    Inherits System.Exception

    Public Sub New()
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

End Class
End Namespace

Namespace ParseLimits
''' <summary>
''' Same shape as ParseFailureException, but a separate type so callers can catch it on its own.
''' </summary>
<Serializable > _
Friend Class ParseLimitException
    Inherits System.Exception

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

End Class

End Namespace

Namespace CodedErrors
<Serializable > _
Friend Class CodedException
    Inherits System.Exception

    Private _typ As Integer
    ''' <summary>
    ''' Returns the code passed at construction. This class gives the number no meaning.
    ''' </summary>
    Public Function GetErrorCode() As Integer
        Return _typ
    End Function
    Public Sub New(ByVal typ As Integer)
        MyBase.New()
        Me._typ = typ
    End Sub

    Public Sub New(ByVal typ As Integer, ByVal message As String)
        MyBase.New(message)
        Me._typ = typ
    End Sub

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
        Me._typ = info.GetInt32("ErrorCode")
    End Sub

    Public Overrides Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.GetObjectData(info, context)
        info.AddValue("ErrorCode", Me._typ)
    End Sub

End Class
End Namespace

Namespace InternalErrors
''' <summary>
''' Standard-Exception als Dummy um die Hierarchie richtig zu bekommen
''' </summary>
Friend Class InternalParseException
    Inherits System.Exception

End Class
End Namespace

Namespace DetailedErrors
''' <summary>
''' A plain exception that carries an optional file path as its detail.
''' </summary>
Friend Class DetailedException
    Inherits System.Exception

    Private _fileName As String
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal innerException As System.Exception)
        MyBase.New(message, innerException)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub


    Public Sub New(ByVal MsgString As String, ByVal aFilepath As String)
        MyBase.New(MsgString)
        Me._fileName = aFilepath
    End Sub

    ''' <summary>
    ''' Returns the path from the message-and-path constructor. After any other constructor it
    ''' returns Nothing.
    ''' </summary>
    Public Function GetDetail() As String
        Return Me._fileName
    End Function

End Class
End Namespace

Namespace Bridalio.MCS51.Assembler

''' <summary>
''' This class is Public, unlike the Friend exceptions here, so code outside this assembly can catch
''' it by type.
''' </summary>
Public Class AssemblerException
    Inherits System.Exception

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal innerException As System.Exception)
        MyBase.New(message, innerException)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

End Class
End Namespace
