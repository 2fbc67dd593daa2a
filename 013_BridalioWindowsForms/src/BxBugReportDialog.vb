Imports System.ComponentModel
Imports Bridalio.Shared.Web

''' <summary>
''' Reports an error to the report server (BxReport): the user adds a summary, a description and,
''' if they want an answer, an e-mail address; TheException is sent along. Send posts the report and
''' closes with OK (LastReportGuid holds the report's GUID); Cancel closes without sending; the exit
''' button, shown with ShowExitApplicationButton, closes with Abort so the caller can end the
''' program; shown modeless (Show), the dialog closes with its answer. The environment variable
''' BXREPORT_SERVER, when set, names the report server (BxReport.ReportUrl).
''' </summary>
Public Class BxBugReportDialog

    Private myException As Exception
    Private myLastReportGuid As String
    Private myShowExitApplicationButton As Boolean

    Public Sub New()
        InitializeComponent()
        BtnExitApplication.Visible = False
    End Sub

    ''' <summary>The error being reported; its text is shown in the details box.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TheException As Exception
        Get
            Return myException
        End Get
        Set(value As Exception)
            myException = value
            TxtDetails.Text = If(value Is Nothing, "", value.ToString())
            If value IsNot Nothing AndAlso TxtSummary.TextLength = 0 Then TxtSummary.Text = value.GetType().Name & ": " & value.Message
        End Set
    End Property

    ''' <summary>True: the dialog offers to end the program (DialogResult Abort).</summary>
    <DefaultValue(False)>
    Public Property ShowExitApplicationButton As Boolean
        Get
            Return myShowExitApplicationButton
        End Get
        Set(value As Boolean)
            myShowExitApplicationButton = value
            BtnExitApplication.Visible = value
        End Set
    End Property

    <DefaultValue("")>
    Public Property Email As String
        Get
            Return TxtEmail.Text
        End Get
        Set(value As String)
            TxtEmail.Text = If(value, "")
        End Set
    End Property

    ''' <summary>True: the owner keeps the e-mail address for the next report.</summary>
    <DefaultValue(False)>
    Public Property StoreEmailAddress As Boolean
        Get
            Return ChkStoreEmail.Checked
        End Get
        Set(value As Boolean)
            ChkStoreEmail.Checked = value
        End Set
    End Property

    ''' <summary>GUID of the last report the server took; Nothing while none was sent.</summary>
    <Browsable(False)>
    Public ReadOnly Property LastReportGuid As String
        Get
            Return myLastReportGuid
        End Get
    End Property

    Private Sub BtnSend_Click(sender As Object, e As EventArgs) Handles BtnSend.Click
        Dim server As String = Environment.GetEnvironmentVariable("BXREPORT_SERVER")
        If Not String.IsNullOrEmpty(server) Then BxReport.ReportUrl = server
        Dim guid As String
        Cursor = Cursors.WaitCursor
        Try
            Using report As New BxReport()
                report.ThrownException = myException
                report.Summary = TxtSummary.Text
                report.Description = TxtDescription.Text
                report.ReplyAddress = TxtEmail.Text
                guid = report.PostReport()
            End Using
        Finally
            Cursor = Cursors.Default
        End Try
        If guid Is Nothing Then
            BxMsgBox.ShowErrorDialog(Me, "The report could not be sent to %v.", BxReport.ReportUrl)
            Return
        End If
        myLastReportGuid = guid
        DialogResult = DialogResult.OK
        If Not Modal Then Close()
    End Sub

    Private Sub BtnExitApplication_Click(sender As Object, e As EventArgs) Handles BtnExitApplication.Click
        DialogResult = DialogResult.Abort
        If Not Modal Then Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        If Not Modal Then Close()
    End Sub
End Class
