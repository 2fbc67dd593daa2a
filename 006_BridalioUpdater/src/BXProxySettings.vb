Imports System.IO
Imports System.Text

Public Class BXProxySettings
    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        UserProxyUrl = "localhost"
        UserProxyPortNumber = 8080
    End Sub

    Public Sub UpdateLanguage()
        HeadlineLabel.Text = Form1.Lang.GetString(BxUpdaterStringID.ConfigureProxyServerHeadline)
        NoneRadioButton.Text = Form1.Lang.GetString(BxUpdaterStringID.NoProxy)
        AutoRadioButton.Text = Form1.Lang.GetString(BxUpdaterStringID.AutodetectProxyServerSettings)
        UserRadioButton.Text = Form1.Lang.GetString(BxUpdaterStringID.ManualProxyConfiguration)
    End Sub

    Public Event TestButtonClicked As EventHandler


#Region " Eigenschaften "

    Public Property TestButtonEnabled() As Boolean
        Get
            Return TestButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            TestButton.Enabled = value
        End Set
    End Property

    Public Property ProxyMode() As BxProxyMode
        Get
            ' Stays None when no radio button is checked.
            ProxyMode = BxProxyMode.None
            If NoneRadioButton.Checked = True Then
                ProxyMode = BxProxyMode.None
            ElseIf AutoRadioButton.Checked = True Then
                ProxyMode = BxProxyMode.Auto
            ElseIf UserRadioButton.Checked = True Then
                ProxyMode = BxProxyMode.User
            End If
        End Get
        Set(ByVal value As BxProxyMode)
            ' Other values leave the current choice unchanged.
            Select Case value
                Case BxProxyMode.None
                    NoneRadioButton.Checked = True
                Case (BxProxyMode.Auto)
                    AutoRadioButton.Checked = True
                Case (BxProxyMode.User)
                    UserRadioButton.Checked = True
            End Select
        End Set
    End Property

    Public Property UserProxyUrl() As String
        Get
            Return UserProxyEntryCtrl.Hostname
        End Get
        Set(ByVal value As String)
            UserProxyEntryCtrl.Hostname = value
        End Set
    End Property

    Public Property UserProxyPortNumber() As Integer
        Get
            Return UserProxyEntryCtrl.PortNumber
        End Get
        Set(ByVal value As Integer)
            UserProxyEntryCtrl.PortNumber = value
        End Set
    End Property

#End Region

    Private Sub ProxySettings_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Using p As New Pen(Color.FromArgb(255, 100, 100, 100))
            e.Graphics.DrawLine(p, 0, 0, Width, 0)
        End Using
    End Sub

    Private Sub UserRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserRadioButton.CheckedChanged
        ' The designer starts this control hidden. It is shown only in manual mode.
        UserProxyEntryCtrl.Visible = (UserRadioButton.Checked)
    End Sub

    Public Function GetWebProxy() As System.Net.IWebProxy
        Dim result As System.Net.IWebProxy = Nothing
        Select Case ProxyMode
            Case BxProxyMode.Auto
                result = System.Net.WebRequest.DefaultWebProxy
            Case BxProxyMode.None
                ' A request whose Proxy is Nothing connects directly.
                result = Nothing
            Case BxProxyMode.User
                Try
                    ' An invalid host raises UriFormatException. The result is then Nothing, the
                    ' same value as for None.
                    result = New System.Net.WebProxy(UserProxyEntryCtrl.Hostname, UserProxyEntryCtrl.PortNumber)
                Catch ex As UriFormatException
                    MsgBox(ex.Message, MsgBoxStyle.Critical, Application.ProductName)
                    result = Nothing
                End Try
        End Select
        Return result
    End Function

    Public Sub SerializeToFile(ByVal aFilePath As String)
        Dim repeatLoopSerialization As Boolean = False
        Dim repeatLoopDeletingOfFile As Boolean
        repeatLoopDeletingOfFile = File.Exists(aFilePath)
        While (repeatLoopDeletingOfFile AndAlso Not repeatLoopSerialization)
            Try
                File.Delete(aFilePath)
                repeatLoopDeletingOfFile = File.Exists(aFilePath)
            Catch ex As Exception
                ' Cancel ends this loop and also skips writing. Retry tries the delete again.
                repeatLoopSerialization = (MsgBox(String.Format("The delete command for an obsolete proxy-settings file at ""{0}"" failed." & vbCrLf & vbCrLf & "Reason: {1}", aFilePath, ex.Message), MsgBoxStyle.Critical Or MsgBoxStyle.RetryCancel, Nothing) = MsgBoxResult.Cancel)
            End Try
        End While

        ' Runs only when the old file is gone and nobody cancelled. A completed write leaves the
        ' file present, and that ends the loop.
        While Not (repeatLoopSerialization OrElse repeatLoopDeletingOfFile)
            Try
                Using streamWriter As New StreamWriter(aFilePath, False, Encoding.UTF8)
                    Dim autocache As String = "Off"
                    If AutoRadioButton.Checked = True Then
                        autocache = "Auto"
                    ElseIf UserRadioButton.Checked = True Then
                        autocache = "Manual"
                    End If
                    streamWriter.WriteLine("Proxy-Mode=" + autocache)
                    ' Written in every mode, so the manual host and port are kept while another
                    ' mode is active. Example: "Manual-Proxy=localhost:8080".
                    streamWriter.WriteLine("Manual-Proxy=" + UserProxyEntryCtrl.Hostname + ":" + UserProxyEntryCtrl.PortNumber.ToString)
                End Using
                ' If the file is still missing after the write, the loop writes it again.
                repeatLoopDeletingOfFile = File.Exists(aFilePath)
            Catch ex As Exception
                repeatLoopSerialization = (MsgBox(String.Format("The creation of the bridalio proxy-settings file at ""{0}"" failed." & vbCrLf & vbCrLf & "Reason: {1}", aFilePath, ex.Message), MsgBoxStyle.Critical Or MsgBoxStyle.RetryCancel, Nothing) = MsgBoxResult.Cancel)
            End Try
        End While

    End Sub

    Public Sub DeserializeFromFile(ByVal aFilePath As String)
        ' Only a null path throws. Every other failure is shown in a message box and leaves the
        ' method normally.
        If aFilePath Is Nothing Then
            Throw New ArgumentNullException(NameOf(aFilePath))
        End If
        If Not File.Exists(aFilePath) Then
            MsgBox(String.Format("The deserialization of the proxy settings failed, because the ini file at ""{0}"" does not exists.", aFilePath), MsgBoxStyle.Critical, Nothing)
            Return
        End If

        Try
            Using textReader = New StreamReader(aFilePath, Encoding.UTF8)

                Dim line As String

                'First Line contains Mode of Proxy
                line = textReader.ReadLine
                If line Is Nothing Then
                    MsgBox(String.Format("The deserialisation of the bridalio updater proxy-settings failed, in fact to an unexpected format of the settings-file at: ""{0}"".", aFilePath), MsgBoxStyle.Critical, Nothing)
                    Return
                Else
                    ' Surrounding whitespace is removed before the prefix check. The value match
                    ' below is exact and case-sensitive.
                    line = line.Trim

                    If Not line.StartsWith("Proxy-Mode=") Then
                        MsgBox(String.Format("The deserialisation of the bridalio updater proxy-settings failed, in fact to an unexpected format of the settings-file at: ""{0}"".", aFilePath), MsgBoxStyle.Critical, Nothing)
                        Return
                    End If

                    ' 11 is the length of "Proxy-Mode=", so only the value after the prefix is
                    ' left, e.g. "Auto".
                    line = line.Substring(11)

                    Select Case line
                        Case "Off"
                            NoneRadioButton.Checked = True
                        Case "Manual"
                            UserRadioButton.Checked = True
                        Case "Auto"
                            AutoRadioButton.Checked = True
                        Case Else
                            MsgBox(String.Format("The deserialisation of the bridalio updater proxy-settings failed, in fact to an unexpected format of the settings-file at: ""{0}"".", aFilePath), MsgBoxStyle.Critical, Nothing)
                            Return
                    End Select
                End If

                'Second Line contains Proxy Location
                line = textReader.ReadLine
                If line Is Nothing Then
                    MsgBox(String.Format("The deserialisation of the bridalio updater proxy-settings failed, in fact to an unexpected format of the settings-file at: ""{0}"".", aFilePath), MsgBoxStyle.Critical, Nothing)
                    Return
                End If

                ' Splits on every colon, so the host ends at its first colon and only the second
                ' field is read as the port. "Manual-Proxy= host : 8080" gives host "host" and
                ' port 8080.
                Dim splitStr() As String = Split(line, ":")
                Dim j As Integer
                For j = 0 To splitStr.GetUpperBound(0)
                    splitStr(j) = Trim(splitStr(j))
                Next j

                If splitStr.Length < 2 OrElse Not splitStr(0).StartsWith("Manual-Proxy=") Then
                    MsgBox(String.Format("The deserialisation of the bridalio updater proxy-settings failed, in fact to an unexpected format of the settings-file at: ""{0}"".", aFilePath), MsgBoxStyle.Critical, Nothing)
                    Return
                Else
                    ' 13 is the length of "Manual-Proxy=", so " host" becomes "host" after
                    ' TrimStart.
                    splitStr(0) = splitStr(0).Substring(13)
                    UserProxyEntryCtrl.Hostname = splitStr(0).TrimStart()
                    ' A non-numeric or overflowing port throws here and is reported by the outer
                    ' Catch. By then the mode from the first line has already been applied.
                    UserProxyEntryCtrl.PortNumber = Int32.Parse(splitStr(1))
                End If
            End Using
        Catch ex As Exception
            MsgBox(String.Format("The deserialization of the proxy settings file at ""{0}"" failed. " & vbCrLf & vbCrLf & "Reason: {1}", aFilePath, ex.ToString()), MsgBoxStyle.Critical, Nothing)
        End Try
    End Sub

    Private Sub TestButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TestButton.Click
        RaiseEvent TestButtonClicked(Me, EventArgs.Empty)
    End Sub
End Class
