Imports System.Data
Imports System.Globalization
Imports System.Threading
Imports Bridalio.Database

''' <summary>
''' The texts of the programs in the interface language. They come from the localization
''' database, which holds each text in English and German; every other language reads English.
''' The texts are read from the database once, on the first access or by CacheAllStrings.
''' </summary>
Partial Public NotInheritable Class StringProvider

    ''' <summary>One row of the localization database: the English and the German text.</summary>
    Private NotInheritable Class Entry
        Public ReadOnly English As String
        Public ReadOnly German As String

        Public Sub New(ByVal english As String, ByVal german As String)
            Me.English = english
            Me.German = german
        End Sub
    End Class

    Private Shared ReadOnly _sync As New Object()
    Private Shared _byName As Dictionary(Of String, Entry)
    Private Shared _byId As Dictionary(Of Integer, Entry)
    Private Shared _language As LanguageEnum = LanguageEnum.DefaultLanguage
    Private Shared ReadOnly _observers As New List(Of WeakReference)

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The interface language. Setting another language tells every observer.
    ''' </summary>
    Public Shared Property Language As LanguageEnum
        Get
            Return _language
        End Get
        Set(ByVal value As LanguageEnum)
            If value = _language Then Return
            _language = value
            NotifyObservers()
        End Set
    End Property

    ''' <summary>
    ''' Adds an observer and lets it read its texts at once. Observers are held weakly, so a
    ''' closed window that nothing else holds is dropped.
    ''' </summary>
    Public Shared Sub AddLanguageObserver(ByVal observer As ILanguageObserver)
        If observer Is Nothing Then Return
        SyncLock _observers
            _observers.Add(New WeakReference(observer))
        End SyncLock
        observer.LanguageChanged(Nothing)
    End Sub

    Private Shared Sub NotifyObservers()
        Dim alive As New List(Of ILanguageObserver)
        SyncLock _observers
            _observers.RemoveAll(Function(w) Not w.IsAlive)
            For Each w As WeakReference In _observers
                Dim observer As ILanguageObserver = TryCast(w.Target, ILanguageObserver)
                If observer IsNot Nothing Then alive.Add(observer)
            Next
        End SyncLock
        For Each observer As ILanguageObserver In alive
            observer.LanguageChanged(Nothing)
        Next
    End Sub

    ''' <summary>Reads all texts from the localization database into memory.</summary>
    Public Shared Sub CacheAllStrings()
        Dim table As DataTable = DBAccess.GetInstance(DataBaseEnum.LocalizationDB).GetDataTable("SELECT ID, Name, English, German FROM Strings")
        Dim byName As New Dictionary(Of String, Entry)(StringComparer.Ordinal)
        Dim byId As New Dictionary(Of Integer, Entry)
        For Each row As DataRow In table.Rows
            Dim english As String = If(IsDBNull(row("English")), String.Empty, CStr(row("English")))
            Dim german As String = If(IsDBNull(row("German")), Nothing, CStr(row("German")))
            Dim e As New Entry(english, german)
            byId(Convert.ToInt32(row("ID"))) = e
            If Not IsDBNull(row("Name")) Then byName(CStr(row("Name"))) = e
        Next
        SyncLock _sync
            _byName = byName
            _byId = byId
        End SyncLock
    End Sub

    Private Shared Sub EnsureCached()
        If _byName Is Nothing Then
            SyncLock _sync
                If _byName Is Nothing Then CacheAllStrings()
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' The text with the number id, with ": " appended when withColon is set. An id the database
    ''' does not hold gives "[id]".
    ''' </summary>
    Public Shared Function GetStringByID(ByVal id As Integer, ByVal withColon As Boolean) As String
        EnsureCached()
        Dim e As Entry = Nothing
        Dim text As String
        If _byId.TryGetValue(id, e) Then
            text = Translate(e)
        Else
            text = "[" & id.ToString(CultureInfo.InvariantCulture) & "]"
        End If
        If withColon Then text = StringProvider.WithColon(text)
        Return text
    End Function

    ''' <summary>The text of a Strings path such as "Common.Success"; "[path]" when it is missing.</summary>
    Private Shared Function GetString(ByVal name As String) As String
        EnsureCached()
        Dim e As Entry = Nothing
        If _byName.TryGetValue(name, e) Then Return Translate(e)
        Return "[" & name & "]"
    End Function

    Private Shared Function Translate(ByVal e As Entry) As String
        If ReadsGerman(_language) AndAlso Not String.IsNullOrEmpty(e.German) Then Return e.German
        Return e.English
    End Function

    ''' <summary>
    ''' True for the German names, and for the languages that follow Windows when its interface
    ''' culture is German.
    ''' </summary>
    Private Shared Function ReadsGerman(ByVal language As LanguageEnum) As Boolean
        Select Case language
            Case LanguageEnum.German, LanguageEnum.German_Standard, LanguageEnum.German_DE,
                 LanguageEnum.German_CH, LanguageEnum.Deutsch, LanguageEnum.TestDeutsch
                Return True
            Case LanguageEnum.DefaultLanguage, LanguageEnum.Automatic, LanguageEnum.CurrentWinUI, LanguageEnum.NeutralInvariant
                Return Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName = "de"
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>A label followed by its value: the text and ": ".</summary>
    Public Shared Function WithColon(ByVal text As String) As String
        Return text & ": "
    End Function

    ''' <summary>Arabic is written from right to left.</summary>
    Public Shared ReadOnly Property RightToLeft As System.Windows.Forms.RightToLeft
        Get
            Return If(_language = LanguageEnum.Arabic, System.Windows.Forms.RightToLeft.Yes, System.Windows.Forms.RightToLeft.No)
        End Get
    End Property

    ''' <summary>Windows are mirrored for the right-to-left languages.</summary>
    Public Shared ReadOnly Property RightToLeftLayout As Boolean
        Get
            Return _language = LanguageEnum.Arabic
        End Get
    End Property

End Class
