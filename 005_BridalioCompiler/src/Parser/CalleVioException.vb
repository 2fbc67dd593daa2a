Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.Runtime.Serialization

Namespace Parser

    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' CalleVioException - class to define an exception that gets thrown during parsing.</summary>
    ''' ----------------------------------------------------------------------------
    Public Class CalleVioException
        Inherits Exception

        ''' <summary>
        ''' Without a message, the default text from Exception is used.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal innerException As Exception)
            MyBase.New(message, innerException)
        End Sub

        ''' <summary>
        ''' Serialization constructor, so the exception can be rebuilt from serialized data.
        ''' </summary>
        Protected Sub New( _
           ByVal info As SerializationInfo, _
           ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class 'CalleVioException

End Namespace
