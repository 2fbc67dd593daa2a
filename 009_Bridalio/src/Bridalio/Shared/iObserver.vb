Namespace Bridalio.Shared
''' <summary>
''' Notify passes the sender as a plain Object, so observers must cast it themselves.
''' </summary>
Public Interface iObserver
    Sub Notify(ByVal sender As Object)
End Interface
End Namespace
