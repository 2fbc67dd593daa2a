Option Strict On
Option Explicit On

Imports System

Namespace Bridalio.Shared
    Public Interface IObserver
        ''' <summary>
        ''' Receives only the sending object; no other data is passed.
        ''' </summary>
        Sub Notify(ByVal sender As Object)
    End Interface
End Namespace
