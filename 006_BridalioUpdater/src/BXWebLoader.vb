Imports System.Net
Imports System.ComponentModel

''' <summary>
''' Wraps one WebClient and forwards its events. A failure to start a download is reported through
''' the same completion event as a failed transfer.
''' </summary>
Public Class BXWebLoader
    Inherits System.ComponentModel.Component
    Public Event ProgressChanged As DownloadProgressChangedEventHandler
    Public Event DownloadComplete As AsyncCompletedEventHandler
    Public Event DownloadFileComplete As AsyncCompletedEventHandler


    Private _myUrl As String
    Private WithEvents _myWebClient As Net.WebClient

    Private _myProxySettings As BXProxySettings
    Public Property ProxySettings() As BXProxySettings
        Get
            Return _myProxySettings
        End Get
        Set(ByVal value As BXProxySettings)
            _myProxySettings = value
        End Set
    End Property
    Public Property Url() As String
        Get
            Return _myUrl
        End Get
        Set(ByVal value As String)
            If value <> _myUrl Then
                _myUrl = value
            End If
        End Set
    End Property

    Public Sub LoadTextAsync()
            LoadTextAsync(System.Text.Encoding.UTF8)
    End Sub
    Public Sub LoadTextAsync(ByVal enc As System.Text.Encoding)

        Try
            ' Without settings the client keeps whatever proxy it already had. The message box
            ' only informs, and the download still starts.
            If _myProxySettings IsNot Nothing Then
                _myWebClient.Proxy = _myProxySettings.GetWebProxy
            Else
                MsgBox("Es wurden keine Einstellungen vom Benutzer vorgegeben.")
            End If
            _myWebClient.Encoding = enc
            _myWebClient.DownloadStringAsync(New Uri(_myUrl))
        Catch ex As Exception
            ' Also reached when the url is not a valid Uri or the client is still busy with an
            ' earlier download.
            RaiseEvent DownloadComplete(Me, New System.ComponentModel.AsyncCompletedEventArgs(ex, False, String.Empty))
        End Try
    End Sub
    Public Sub LoadRawDataAsync()

    End Sub
    Public Sub Cancel()
        _myWebClient.CancelAsync()
    End Sub
    Public Sub LoadFileAsync(ByVal aFilePath As String)
        Try
            If _myProxySettings IsNot Nothing Then
                _myWebClient.Proxy = _myProxySettings.GetWebProxy
            End If
            _myWebClient.DownloadFileAsync(New Uri(_myUrl), aFilePath)
        Catch ex As Exception
            ' The replacement client is wired to the same handlers through WithEvents but has no
            ' proxy until the next call assigns one.
            If Not _myWebClient.IsBusy Then
                _myWebClient.Dispose()
                _myWebClient = New Net.WebClient
            End If
            RaiseEvent DownloadFileComplete(Me, New AsyncCompletedEventArgs(ex, False, Nothing))
        End Try
    End Sub
    Private Sub myWebClient_DownloadDataCompleted(ByVal sender As Object, ByVal e As System.Net.DownloadDataCompletedEventArgs) Handles _myWebClient.DownloadDataCompleted

    End Sub
    Private Sub myWebClient_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles _myWebClient.DownloadFileCompleted
        RaiseEvent DownloadFileComplete(Me, e)
    End Sub
    Private Sub myWebClient_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles _myWebClient.DownloadProgressChanged
        RaiseEvent ProgressChanged(Me, e)
    End Sub
    Private Sub myWebClient_DownloadStringCompleted(ByVal sender As Object, ByVal e As System.Net.DownloadStringCompletedEventArgs) Handles _myWebClient.DownloadStringCompleted
        ' Error and Cancelled are checked first because reading e.Result throws when either is
        ' set.
        If e.Error IsNot Nothing Then
            RaiseEvent DownloadComplete(Me, New System.ComponentModel.AsyncCompletedEventArgs(e.Error, False, String.Empty))
        ElseIf e.Cancelled Then
            RaiseEvent DownloadComplete(Me, New AsyncCompletedEventArgs(Nothing, True, String.Empty))
        Else
            ' The downloaded text is passed as UserState, so DownloadComplete handlers read it
            ' from there. On error or cancel UserState is an empty string.
            RaiseEvent DownloadComplete(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.Result))
        End If

    End Sub

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Try
            _myWebClient = New WebClient

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
End Class
