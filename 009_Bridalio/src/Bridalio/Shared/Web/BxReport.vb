Imports System.ComponentModel
Imports System.Net
Imports System.Guid

Namespace Bridalio.Shared.Web
''' <summary>
''' Represents a bug report class that is sent to a central location
''' </summary>
''' <remarks>
''' <para>
''' To use this class it is necessary to define the report target
''' </para>
''' <para>
''' This means the web or file link to the report service is defined
''' </para>
''' </remarks>
Public Class BxReport
    Inherits Component

    ''' <summary>
    ''' Holds one connected programmer's name, firmware and serial. All three are read-only after
    ''' construction and are sent in the report exactly as given.
    ''' </summary>
    Public Class BxReportProgrammer
        Public ReadOnly Property Name As String
        Public ReadOnly Property Firmware As String
        Public ReadOnly Property Serial As String

        Public Sub New(aName As String, aFirmware As String, aSerial As String)
            Name = aName
            Firmware = aFirmware
            Serial = aSerial
        End Sub
    End Class

    Public Class BxReportProgrammerCollection
        Inherits ObjectModel.Collection(Of BxReportProgrammer)

        ''' <summary>
        ''' Convenience overload that builds the item. The plain Add(item) inherited from Collection
        ''' still works.
        ''' </summary>
        Public Overloads Sub Add(aName As String, aFirmware As String, aSerial As String)
            Add(New BxReportProgrammer(aName, aFirmware, aSerial))
        End Sub
    End Class


    ''' <summary>
    ''' Shared by every BxReport in the process, so setting it once applies to all later reports.
    ''' </summary>
    Private Shared myReporterGUID As String = "00000000000000000000000000000000"
    ''' <summary>
    ''' Shared list. Every report posted by the process includes all entries until a caller removes
    ''' them.
    ''' </summary>
    Private Shared myProgrammerList As New BxReportProgrammerCollection

    ''' <summary>
    ''' Defines the current reports proxy configuration
    ''' </summary>
    ''' <remarks>
    ''' This property is used if the client application is behind a proxy server
    ''' </remarks>
    Private myProxy As IWebProxy = Nothing

    <Browsable(False)>
    Public Shared ReadOnly Property ProgrammerList As BxReportProgrammerCollection
        Get
            Return myProgrammerList
        End Get
    End Property

    ''' <summary>
    ''' Defines the current reporters GUID
    ''' </summary>
    ''' <remarks>
    ''' This value is a simple GUID of 32 formated characters
    ''' </remarks>
    <DefaultValue("00000000000000000000000000000000")>
    <Browsable(False)>
    Public Shared Property ReporterGUID As String
        Get
            Return myReporterGUID
        End Get
        Set(value As String)
            ' Setting the current value again skips the checks. A null or empty value throws.
            ' Otherwise only the length is checked, not the characters, so any 32-character string
            ' is accepted.
            If value <> myReporterGUID Then
                If String.IsNullOrEmpty(value) Then
                    Throw New ArgumentException("ReporterGUID can't be nothing", "value")
                Else
                    If value.Length <> 32 Then Throw New ArgumentException("ReporterGUID invalid format error", "value")
                    myReporterGUID = value
                End If
            End If
        End Set
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Proxy As IWebProxy
        Get
            Return myProxy
        End Get
        Set(value As IWebProxy)
            myProxy = value
        End Set
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ThrownException As Exception

    <DefaultValue("")>
    Public Property Summary As String = ""

    <DefaultValue("")>
    Public Property ReplyAddress As String = ""

    <DefaultValue("")>
    Public Property Description As String = ""

    ReadOnly Property Attachments As Specialized.StringCollection = New Specialized.StringCollection

    ''' <summary>
    ''' Defines the url for the reporting webserver
    ''' </summary>
    ''' <remarks>
    ''' The reporting webserver is responsible for collecting, saving and evaluating the sent report
    ''' as well as reply to the user
    ''' </remarks>
    <DefaultValue("http://reports.example/bug/index.php")>
    Public Shared Property ReportUrl As String = "http://reports.example/bug/index.php"


    ''' <summary>
    ''' Posts the report fields. Only if the server answers with no WebError and a body of exactly
    ''' "ok" does it upload the attachments and then request the notification. Returns the new bug
    ''' GUID, or Nothing when the first post fails.
    ''' </summary>
    Public Function PostReport() As String
        Dim Data As New Specialized.NameValueCollection

        ' Format "N" gives 32 hex digits with no hyphens. This value keys the later attachment,
        ' notification and delete requests.
        Data.Add("Bug_GUID", System.Guid.NewGuid.ToString("N"))
        Data.Add("Reporter_GUID", ReporterGUID)

        ''' <summary>
        ''' Provides a quick access to the operating system information
        ''' </summary>
        Dim OSInfo As Utitilities.BxOperatingSystemInfo = Utitilities.BxOSInfo.GetWindowsInfo()
        Data.Add("Bug_IP", OSInfo.LocalIP4Address)
        ' Uses the current culture's short date and time formats, so the text the server receives
        ' depends on the user's locale.
        Data.Add("Bug_DateTime", DateAndTime.Now.ToShortDateString & " " & DateAndTime.Now.ToShortTimeString)
        If ThrownException IsNot Nothing Then Data.Add("Bug_Exception", ThrownException.ToString)
        ' PostData drops null or empty values, so blank fields are left out of the form rather
        ' than sent empty.
        Data.Add("Bug_Summary", Summary)
        Data.Add("Bug_ReplyAddress", ReplyAddress)
        Data.Add("Bug_UserDescription", Description)

        Data.Add("OS_Serial", OSInfo.SerialNumber)
        Data.Add("OS_Title", OSInfo.OSProductName)
        Data.Add("OS_Name", "")
        Data.Add("OS_User", My.User.Name)
        Data.Add("OS_Version", OSInfo.Version)
        Data.Add("OS_Installation_Date", OSInfo.InstallDate.ToShortDateString & " " & OSInfo.InstallDate.ToShortTimeString)
        Data.Add("CPU", OSInfo.CPU)
        Data.Add("CPU_Arch", OSInfo.Architecture)
        Data.Add("Memory_overall", OSInfo.TotalInstalledMemory.ToString)
        Data.Add("Memory_usable", OSInfo.TotalUsableMemory.ToString)
        Data.Add("Language", Globalization.CultureInfo.CurrentCulture.EnglishName)

        Data.Add("Assembly_Name", Reflection.Assembly.GetExecutingAssembly.FullName)
        Data.Add("Assembly_ProductName", My.Application.Info.ProductName)
        Data.Add("Assembly_Version", My.Application.Info.Version.ToString(4))


        ' Numbers the entries in list order, giving keys like Programmer[0],
        ' Programmer_Firmware[0] and Programmer_Serial[0].
        Dim i As Integer = 0
        For Each Programmer In ProgrammerList
            Data.Add("Programmer[" & i & "]", Programmer.Name)
            Data.Add("Programmer_Firmware[" & i & "]", Programmer.Firmware)
            Data.Add("Programmer_Serial[" & i & "]", Programmer.Serial)
            i += 1
        Next

        Dim Response As BxWebResponse = BxWeb.PostData(ReportUrl, Data, Proxy)

        ' The comparison is exact and case-sensitive, with no trimming. Unlike the later requests,
        ' the status code is not checked here.
        If Response.WebError Is Nothing AndAlso Response.ResponseDocument = "ok" Then
            'continue with data or file upload
            Dim strBuGGuid As String = Data("Bug_GUID")

            For Each FilePath In Attachments
                ' A failed upload shows a modal message box and the loop moves on to the next
                ' file. The report still returns its GUID.
                Dim Uploaded As Boolean = False
                Try
                    Uploaded = AttachFile(strBuGGuid, FilePath)
                Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException
                    Uploaded = False
                End Try
                If Not Uploaded Then MsgBox("failed to upload the bug attachment: " + FilePath)
            Next


            ' Runs only after every attachment has been tried, so the notification comes after the
            ' uploads.
            If Not TriggerNotificationFor(strBuGGuid, Proxy) Then MsgBox("failed to complete the bug report.")

            Return strBuGGuid

        Else

            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Adds a file to the bug report ( for report openned later )
    ''' </summary>
    ''' <param name="FilePath"></param>
    Private Function AttachFile(aBugGuid As String, FilePath As String) As Boolean
        ' The file is sent under the same Bug_GUID so the server can link it to the report posted
        ' before.
        Dim PostData As New Specialized.NameValueCollection
        PostData.Add("Bug_GUID", aBugGuid)

        Dim Response As BxWebResponse = BxWeb.UploadFile(ReportUrl, FilePath, PostData, Proxy)

        Return (Response.WebError Is Nothing AndAlso Response.Status = HttpStatusCode.OK AndAlso Response.ResponseDocument = "ok")
    End Function

    ''' <summary>
    ''' Asks the server to delete the report with this GUID. The GUID is the value returned by
    ''' PostReport.
    ''' </summary>
    Public Shared Function DeleteReport(aBugGuid As String) As Boolean
        Dim PostData As New Specialized.NameValueCollection
        PostData.Add("Bug_GUID", aBugGuid)
        PostData.Add("Delete", "TRUE")

        Dim Response As BxWebResponse = BxWeb.PostData(ReportUrl, PostData)
        Return (Response.WebError Is Nothing AndAlso Response.Status = HttpStatusCode.OK AndAlso Response.ResponseDocument = "ok")
    End Function

    ''' <summary>
    ''' Executes a commandsequence to inform the receiver of the report about the successfull report
    ''' </summary>
    ''' <param name="aBugGuid"></param>
    ''' <returns></returns>
    Private Shared Function TriggerNotificationFor(aBugGuid As String, aProxy As IWebProxy) As Boolean
        ' Sends the notification flag for an existing report. True only for status 200 with a body
        ' of exactly "ok".
        Dim PostData As New Specialized.NameValueCollection
        PostData.Add("Bug_GUID", aBugGuid)
        PostData.Add("Send_Notification", "TRUE")

        Dim Response As BxWebResponse = BxWeb.PostData(ReportUrl, PostData, aProxy)
        Return (Response.WebError Is Nothing AndAlso Response.Status = HttpStatusCode.OK AndAlso Response.ResponseDocument = "ok")
    End Function

End Class

End Namespace
