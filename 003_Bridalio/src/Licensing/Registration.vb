Imports System.Net
Imports Bridalio.Localizer
Imports Bridalio.Software

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' The licence of the IDE: the trial period, the product key and its activation. A licence
    ''' counts as activated only when the licence server confirms its activation key; the server's
    ''' address comes from the environment variable PROGSTUDIO_LICENCE_SERVER (for example
    ''' http://127.0.0.1:8767); without it no server is reachable and nothing is activated.
    ''' </summary>
    Public NotInheritable Class Registration

        Public Const ServerEnvVar As String = "PROGSTUDIO_LICENCE_SERVER"

        ''' <summary>Days the IDE may be used without activation, counted from the first start.</summary>
        Public Const TrialDays As Integer = 30

        ''' <summary>The last start a new settings file holds, before the IDE has ever been started.</summary>
        Private Shared ReadOnly NeverStarted As New Date(633353881944670870L)

        Private Sub New()
        End Sub

        ''' <summary>
        ''' True when the IDE may start: it is activated, or the trial period is running. The trial
        ''' begins at the first start. Without either, the activation dialog is shown, and only an
        ''' activation made there lets the IDE start.
        ''' </summary>
        Public Shared Function checkIfDemoTimeExeeded() As Boolean
            With Settings.ProgStudio.Statistics
                If .LastProgramStart = NeverStarted Then
                    .FirstProgramStart = Now
                    .LastProgramStart = Now.AddSeconds(-1)
                    Settings.Save()
                End If
            End With
            If IsAllreadyActivated() Then Return True
            If TrialDaysLeft() > 0 AndAlso TrialDaysLeft() <= TrialDays Then Return True
            Using dialog As New Activation()
                Return dialog.ShowDialog() = DialogResult.Yes AndAlso IsAllreadyActivated()
            End Using
        End Function

        ''' <summary>Whole days of the trial left, as the activation dialog counts them.</summary>
        Public Shared Function TrialDaysLeft() As Integer
            Dim elapsed As TimeSpan = Now.Date.Subtract(Settings.ProgStudio.Statistics.FirstProgramStart)
            Return CInt(TrialDays - Fix(elapsed.TotalDays))
        End Function

        ''' <summary>
        ''' True when no product key is entered (the trial) or the entered key is activated.
        ''' </summary>
        Public Shared Function CheckIfSerialNumberIsValid() As Boolean
            If String.IsNullOrEmpty(Settings.ProgStudio.License.ProductKey) Then Return True
            Return IsAllreadyActivated()
        End Function

        ''' <summary>True when the licence server confirms the stored activation key.</summary>
        Public Shared Function IsAllreadyActivated() As Boolean
            If String.IsNullOrEmpty(Settings.ProgStudio.License.ActivationKey) Then Return False
            Dim answer As String = Ask("check")
            Return answer IsNot Nothing AndAlso answer.Trim() = "OK"
        End Function

        ''' <summary>
        ''' Asks the licence server for an activation key of the product key; True when it gives
        ''' one, which is then stored.
        ''' </summary>
        Public Shared Function DoInternetActivation() As Boolean
            Dim answer As String = Ask("activate")
            If answer Is Nothing OrElse Not answer.StartsWith("OK ") Then Return False
            Settings.ProgStudio.License.ActivationKey = answer.Substring(3).Trim()
            Settings.Save()
            Return True
        End Function

        ''' <summary>The licence shown in the About dialog: the entered product key (empty in the trial).</summary>
        Public Shared Function GetLicenseName() As String
            Return Settings.ProgStudio.License.ProductKey
        End Function

        Private Shared Function Ask(ByVal command As String) As String
            Dim server As String = Environment.GetEnvironmentVariable(ServerEnvVar)
            If String.IsNullOrEmpty(server) Then Return Nothing
            Try
                Using client As New WebClient()
                    Dim values As New Specialized.NameValueCollection From {
                        {"productkey", Settings.ProgStudio.License.ProductKey},
                        {"licensee", Settings.ProgStudio.License.Licensee},
                        {"company", Settings.ProgStudio.License.Company},
                        {"activationkey", Settings.ProgStudio.License.ActivationKey}}
                    Dim reply() As Byte = client.UploadValues(server.TrimEnd("/"c) & "/" & command, values)
                    Return Text.Encoding.UTF8.GetString(reply)
                End Using
            Catch ex As WebException
                Return Nothing
            End Try
        End Function

    End Class

End Namespace
