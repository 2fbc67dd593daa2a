Option Compare Text

Imports System.IO
Imports System.Net
Imports Bridalio.Localizer

''' <summary>
''' The kinds of additional licence the program tells apart when it sets its product kind.
''' </summary>
Public Enum BxLicenceKind
    Other
    StandaloneProgTuner
    BundledProgTuner
End Enum

''' <summary>
''' One additional licence (add-on) of the program: its product key, the licensee and company it
''' was registered to and the activation key the licence server gave for it. A licence counts as
''' activated only when the licence server confirms its activation key in this session.
''' </summary>
Public Class BxLicence
    Public Property ProductKey As String = ""
    Public Property ProductName As String = ""
    Public Property Kind As BxLicenceKind = BxLicenceKind.Other
    Public Property Licensee As String = ""
    Public Property Company As String = ""
    Public Property ActivationKey As String = ""

    Private _isActivated As Boolean

    ''' <summary>
    ''' True once the licence server has confirmed the activation key of this licence.
    ''' </summary>
    Public ReadOnly Property IsActivated As Boolean
        Get
            Return _isActivated
        End Get
    End Property

    ''' <summary>
    ''' A licence unlocks its product only when it is activated.
    ''' </summary>
    Public ReadOnly Property isUseable As Boolean
        Get
            Return _isActivated
        End Get
    End Property

    Public Function GetLicenseName() As String
        If String.IsNullOrEmpty(ProductName) Then Return ProductKey
        Return ProductName
    End Function

    Public Function GetActivationInfo() As String
        If isUseable Then Return StringProvider.Strings.Common.Yes
        Return StringProvider.Strings.Common.No
    End Function

    ''' <summary>
    ''' Asks the licence server whether the stored activation key belongs to this licence. Without
    ''' an activation key nothing is asked.
    ''' </summary>
    Public Function CheckActivation() As Boolean
        _isActivated = False
        If String.IsNullOrEmpty(ActivationKey) Then Return False
        _isActivated = BxLicenceServer.ConfirmActivation(Me)
        Return _isActivated
    End Function

    ''' <summary>
    ''' Asks the licence server for an activation key. With showMessages the result is shown.
    ''' </summary>
    Public Function DoActivate(showMessages As Boolean) As Boolean
        Dim key As String = BxLicenceServer.RequestActivation(Me)
        If String.IsNullOrEmpty(key) Then
            _isActivated = False
            If showMessages Then Bridalio.Windows.Forms.BxMsgBox.ShowDialog(StringProvider.Strings.Dialogs.Activation.ActivationFailed)
            Return False
        End If
        ActivationKey = key
        _isActivated = True
        If showMessages Then Bridalio.Windows.Forms.BxMsgBox.ShowDialog(StringProvider.Strings.Dialogs.Activation.ActivationSuccess)
        Return True
    End Function

    ''' <summary>
    ''' One line of the saved licence state: the fields separated by tabs.
    ''' </summary>
    Friend Function GetState() As String
        Return String.Join(vbTab, {ProductKey, Licensee, Company, ActivationKey, Kind.ToString, ProductName})
    End Function

    ''' <summary>
    ''' Reads a line written by GetState; Nothing for a line without a product key.
    ''' </summary>
    Friend Shared Function FromState(state As String) As BxLicence
        If String.IsNullOrEmpty(state) Then Return Nothing
        Dim parts() As String = state.Split(ControlChars.Tab)
        If parts(0).Trim = "" Then Return Nothing
        Dim lic As New BxLicence With {.ProductKey = parts(0)}
        If parts.Length > 1 Then lic.Licensee = parts(1)
        If parts.Length > 2 Then lic.Company = parts(2)
        If parts.Length > 3 Then lic.ActivationKey = parts(3)
        If parts.Length > 4 Then
            Dim k As BxLicenceKind
            If [Enum].TryParse(parts(4), k) Then lic.Kind = k
        End If
        If parts.Length > 5 Then lic.ProductName = parts(5)
        Return lic
    End Function
End Class

''' <summary>
''' The additional licences of the program, kept in the settings as a string array
''' (Settings.ProgExpress.AdditionalLicences).
''' </summary>
Public Class BxLicenseCollection
    Implements IEnumerable(Of BxLicence)

    Private Shared _instance As BxLicenseCollection
    Private ReadOnly _licences As New List(Of BxLicence)

    Public Shared Function GetInstance() As BxLicenseCollection
        If _instance Is Nothing Then _instance = New BxLicenseCollection
        Return _instance
    End Function

    ''' <summary>
    ''' Replaces the licences with those of a saved state. The activation of each is unknown until
    ''' CheckActivationState asks the licence server.
    ''' </summary>
    Public Sub SetState(state As String())
        Dim known As New Dictionary(Of String, BxLicence)
        For Each l As BxLicence In _licences
            known(l.ProductKey) = l
        Next
        _licences.Clear()
        If state Is Nothing Then Return
        For Each line As String In state
            Dim lic As BxLicence = BxLicence.FromState(line)
            If lic Is Nothing OrElse Contains(lic.ProductKey) Then Continue For
            ' A licence already checked in this session keeps its result when its key is unchanged.
            If known.ContainsKey(lic.ProductKey) AndAlso known(lic.ProductKey).ActivationKey = lic.ActivationKey Then
                lic = known(lic.ProductKey)
            End If
            _licences.Add(lic)
        Next
    End Sub

    Public Function GetState() As String()
        Return _licences.Select(Function(l) l.GetState()).ToArray()
    End Function

    ''' <summary>
    ''' Checks the activation of every licence; True when all are activated.
    ''' </summary>
    Public Function CheckActivationState() As Boolean
        Dim allActivated As Boolean = True
        For Each lic As BxLicence In _licences
            If Not lic.CheckActivation() Then allActivated = False
        Next
        Return allActivated
    End Function

    Public ReadOnly Property ContainsValidStandaloneProgTunerLicense As Boolean
        Get
            Return _licences.Any(Function(l) l.Kind = BxLicenceKind.StandaloneProgTuner AndAlso l.isUseable)
        End Get
    End Property

    Public ReadOnly Property ContainsValidBundledProgTunerLicense As Boolean
        Get
            Return _licences.Any(Function(l) l.Kind = BxLicenceKind.BundledProgTuner AndAlso l.isUseable)
        End Get
    End Property

    Public Function Contains(productKey As String) As Boolean
        Return _licences.Any(Function(l) l.ProductKey = productKey)
    End Function

    ''' <summary>
    ''' Adds a licence without asking or showing anything.
    ''' </summary>
    Public Sub AddSilent(licence As BxLicence)
        If licence Is Nothing OrElse Contains(licence.ProductKey) Then Return
        _licences.Add(licence)
    End Sub

    Public Sub RemoveProductKey(productKey As String)
        _licences.RemoveAll(Function(l) l.ProductKey = productKey)
    End Sub

    Public Function GetEnumerator() As IEnumerator(Of BxLicence) Implements IEnumerable(Of BxLicence).GetEnumerator
        Return _licences.ToList().GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

''' <summary>
''' Client of the licence server that activates additional licences. The server's address comes
''' from the environment variable PROGEXPRESS_LICENCE_SERVER (for example http://127.0.0.1:8766);
''' without it no server is reachable and every activation is refused.
''' </summary>
Friend NotInheritable Class BxLicenceServer
    Public Const ServerEnvVar As String = "PROGEXPRESS_LICENCE_SERVER"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The activation key the server gives for the licence, or Nothing when it refuses or cannot
    ''' be reached.
    ''' </summary>
    Public Shared Function RequestActivation(licence As BxLicence) As String
        Dim answer As String = Ask("activate", licence)
        If answer Is Nothing OrElse Not answer.StartsWith("OK ") Then Return Nothing
        Return answer.Substring(3).Trim
    End Function

    ''' <summary>
    ''' True when the server confirms the licence's activation key.
    ''' </summary>
    Public Shared Function ConfirmActivation(licence As BxLicence) As Boolean
        Dim answer As String = Ask("check", licence)
        Return answer IsNot Nothing AndAlso answer.Trim = "OK"
    End Function

    Private Shared Function Ask(command As String, licence As BxLicence) As String
        Dim server As String = Environment.GetEnvironmentVariable(ServerEnvVar)
        If String.IsNullOrEmpty(server) Then Return Nothing
        Try
            Using client As New WebClient()
                Dim values As New Specialized.NameValueCollection From {
                    {"productkey", licence.ProductKey},
                    {"licensee", licence.Licensee},
                    {"company", licence.Company},
                    {"activationkey", licence.ActivationKey}}
                Dim reply() As Byte = client.UploadValues(server.TrimEnd("/"c) & "/" & command, values)
                Return Text.Encoding.UTF8.GetString(reply)
            End Using
        Catch ex As WebException
            Return Nothing
        End Try
    End Function
End Class

''' <summary>
''' Counters of the running session.
''' </summary>
Public Class BxProgExpressStatistics
    Public Shared ReadOnly Property Instance As New BxProgExpressStatistics

    Public Property StartupTime As Date
End Class
