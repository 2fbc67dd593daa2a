Imports System.Net
Imports System.ComponentModel
Imports System.Text
Imports System.Windows.Forms

''' <summary>
''' Wraps one WebClient and re-raises its events with this component as sender, so hosts never
''' handle the client directly.
''' </summary>
Public Class BXWebLoader

    Public Event ProgressChanged As DownloadProgressChangedEventHandler
    Public Event DownloadComplete As System.ComponentModel.AsyncCompletedEventHandler
    Public Event DownloadFileComplete As System.ComponentModel.AsyncCompletedEventHandler
    Private myUrl As String
    Private WithEvents myWebClient As WebClient
    Private myProxySettings As BXProxySettings

#Region "Properties"
    Public Property ProxySettings As BXProxySettings
        Get
            Return myProxySettings
        End Get
        Set(ByVal value As BXProxySettings)
            myProxySettings = value
        End Set
    End Property

    Public Property Url As String
        Get
            Return myUrl
        End Get
        Set(ByVal value As String)
            ' Assigning an equal value leaves the field untouched.
            If Not value = myUrl Then
                myUrl = value
            End If
        End Set
    End Property

#End Region

#Region "Methods"
    Public Sub LoadTextAsync()
        LoadTextAsync(System.Text.Encoding.UTF8)
    End Sub
    Public Sub LoadTextAsync(ByVal enc As Encoding)
        Try
            ' The proxy is set again on every load; without settings the client keeps whatever
            ' proxy it already had.
            If myProxySettings IsNot Nothing Then
                myWebClient.Proxy = myProxySettings.GetWebProxy()
            End If
            myWebClient.Encoding = enc
            myWebClient.DownloadStringAsync(New System.Uri(myUrl))
        Catch ex As Exception
            ' A load that cannot start, such as a bad or empty address or a busy client, is
            ' reported through DownloadComplete instead of being thrown.
            RaiseEvent DownloadComplete(Me, New System.ComponentModel.AsyncCompletedEventArgs(ex, False, ""))
        End Try
    End Sub

    Public Sub LoadRawDataAsync()

    End Sub

    Public Sub Cancel()
        myWebClient.CancelAsync()
    End Sub

    Public Sub LoadFileAsync(ByVal aFilePath As String)
        Try
            If myProxySettings IsNot Nothing Then
                myWebClient.Proxy = myProxySettings.GetWebProxy()
            End If
            myWebClient.DownloadFileAsync(New System.Uri(myUrl), aFilePath)
        Catch ex As Exception
            ' A fresh client replaces the one whose start failed, unless it is still running a
            ' download; WithEvents moves the handlers over to it.
            If myWebClient Is Nothing OrElse Not myWebClient.IsBusy Then
                If myWebClient IsNot Nothing Then myWebClient.Dispose()
                myWebClient = New WebClient
            End If
            RaiseEvent DownloadFileComplete(Me, New System.ComponentModel.AsyncCompletedEventArgs(ex, False, Nothing))
        End Try
    End Sub

#End Region

#Region "Events"

    Private Sub myWebClient_DownloadDataCompleted(ByVal sender As Object, ByVal e As System.Net.DownloadDataCompletedEventArgs) Handles myWebClient.DownloadDataCompleted

    End Sub

    Private Sub myWebClient_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles myWebClient.DownloadFileCompleted
        RaiseEvent DownloadFileComplete(Me, e)
    End Sub

    Private Sub myWebClient_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles myWebClient.DownloadProgressChanged
        RaiseEvent ProgressChanged(Me, e)
    End Sub

    Private Sub myWebClient_DownloadStringCompleted(ByVal sender As Object, ByVal e As System.Net.DownloadStringCompletedEventArgs) Handles myWebClient.DownloadStringCompleted
        If e.Error IsNot Nothing Then
            ' Result is left empty here because reading e.Result throws once Error is set.
            RaiseEvent DownloadComplete(Me, New System.ComponentModel.AsyncCompletedEventArgs(e.Error, e.Cancelled, ""))
        Else
            RaiseEvent DownloadComplete(Me, New System.ComponentModel.AsyncCompletedEventArgs(e.Error, e.Cancelled, e.Result))
        End If
    End Sub
#End Region

    Public Sub New()
        InitializeComponent()

        Try
            myWebClient = New WebClient()

        Catch ex As Exception
            ' If the client cannot be created, the message is shown and the field stays Nothing,
            ' so later loads fail.
            MsgBox(ex.ToString)
        End Try

    End Sub
End Class
