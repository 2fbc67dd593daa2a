''' <summary>
''' Maps each language to its own table from string id to text. Every id read through GetString has
''' to be present in the table of whichever language is current.
''' </summary>
Public Class LanguageTable
    Inherits Dictionary(Of BxUpdaterLanguage, Dictionary(Of BxUpdaterStringID, String))
    Private _myLanguage As BxUpdaterLanguage
    Public Property CurrentLanguage() As BxUpdaterLanguage
        Get
            Return _myLanguage
        End Get
        Set(ByVal value As BxUpdaterLanguage)
            _myLanguage = value
        End Set
    End Property

    ''' <summary>
    ''' Throws KeyNotFoundException when the current language has no table or its table lacks the
    ''' id. There is no fallback to English.
    ''' </summary>
    Public Function GetString(ByVal aStringId As BxUpdaterStringID) As String
        Return Item(CurrentLanguage)(aStringId)
    End Function

    ''' <summary>
    ''' The default language is stored before any table exists and is not checked, so a language
    ''' other than English or German makes every GetString call throw.
    ''' </summary>
    Public Sub New(ByVal defaultLanguage As BxUpdaterLanguage)
        CurrentLanguage = defaultLanguage


        ' Dictionary.Add throws ArgumentException on a repeated id, so adding the same id twice
        ' for one language makes the constructor fail.
        Add(BxUpdaterLanguage.English, New Dictionary(Of BxUpdaterStringID, String))
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.Close, "Close")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.Description, "Description")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.Retry, "Retry")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ProductIsNotUpdateable, "This product is not updateable")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ShowProxySettings, "Show Proxy Settings")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.CheckForUpdates, "Check for Updates")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.FileSize, "File size")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ReleaseNotes, "Release Notes")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.SoftwareUpdate, "Software Update")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ASoftwareUpdateIsAvailable, "A software update is available")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ValidatingSetup, "Validating Setup")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.DownloadAndInstall, "Download and Install")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.InitializeDownloadOfChangelog, "Initialize download of changelog")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.AbortDownload, "Abort Download")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.TheSoftwareIsUpToDate, "The software is up-to-date")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.UpdateIsInstallingMessage, "Update is installing. Please follow the setup instructons given by the installer.")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.AnotherUpdaterWarningMessage, "Another updater is running. Please close it first.")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.UnableToLocateTheIniFile, "Unable to locate the updater ini file.")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.InvalidApplicationStartMessage, "Invalid application start. The updater closes now.")
        ' Entries ending in Format are String.Format patterns. The German entry for the same id
        ' keeps the same placeholders, so callers pass the same arguments whatever the language.
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.CurrentVersionFormat, "CurrentVersion: {0}")
        ' The "n" format adds group separators and the culture's default decimals, so a caller
        ' passing 1.5 gets "File size: 1.50 MB" under en-US. The value must already be in
        ' megabytes.
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.FileSizeFormat, "File size: {0:n} MB")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ViewChangelog, "View Changelog")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ChecksumVerificationFailed, "The Checksum verification of the downloaded file failed. Everything points to a corrupted or damaged file. Do you want to use the file anyway?")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.DownloadingUpdateFormat, "Downloading Update ({0:n} / {1:n} MB)")
        ' Units differ per id. This one expects bytes, the changelog one kilobytes and the update
        ' download megabytes, so callers scale before formatting.
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.DownloadingUpdateInformationFormat, "Downloading Update Information ({0:n} / {1:n} Byte)")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.OpeningChangelogFormat, "Opening changelog ({0:n} / {1:n} KB)")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.HideProxySettings, "Hide Proxy Settings")
        ' The trailing space lets callers append the version number directly, and the German text
        ' keeps it too.
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.InstalledVersion, "Installed Version: ")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ApplicationsToCloseMessage, "This Applications must be closed before installation.")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.SetupAbortedOrFailed, "Setup aborted or failed.")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.LoadingOnlineInformationen, "Loading online informationen")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.PdfViewerNeededMesssage, "Viewing the Changelog requires an installed PDF Viewer.")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ConfigureProxyServerHeadline, "Configure your Proxy Server Settings to access the Web")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.NoProxy, "Do not use a Proxy Server")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.AutodetectProxyServerSettings, "Autodetect global Proxy Server Settings")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ManualProxyConfiguration, "I choose to configure the Proxy Server manually")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.InstallUpdate, "Install Update")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.TheUpdateIsReadyToInstall, "The update is ready to install")


        ' The German table must hold the same ids as the English one. A missing id only shows up
        ' as an exception once German is current and that text is requested.
        Add(BxUpdaterLanguage.German, New Dictionary(Of BxUpdaterStringID, String))
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.Close, "Schließen")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.Description, "Beschreibung")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.Retry, "Wiederholen")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ProductIsNotUpdateable, "Der Ordner enthält kein aktualisierbares Produkt.")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ShowProxySettings, "Proxy Einstellungen anzeigen")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.CheckForUpdates, "Nach Updates suchen")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.FileSize, "Dateigröße")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ReleaseNotes, "Kurzbeschreibung")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.SoftwareUpdate, "Software Update")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ASoftwareUpdateIsAvailable, "Ein Update ist verfügbar")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ValidatingSetup, "Überprüfe das Setup")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.DownloadAndInstall, "Downloaden und installieren")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.InitializeDownloadOfChangelog, "Initialiere den Download vom Changelog")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.AbortDownload, "Download Abbrechen")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.TheSoftwareIsUpToDate, "Ihre Software ist auf dem neusten Stand")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.UpdateIsInstallingMessage, "Das Update wird installiert. Folgen sie den Anweisungen vom Setup.")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.AnotherUpdaterWarningMessage, "Es wird bereits ein Bridalio Update ausgeführt. Bitte beenden sie das laufende Update bevor Sie fortfahren.")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.UnableToLocateTheIniFile, "Die ini Datei des Updaters konnte nicht gefunden werden.")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.InvalidApplicationStartMessage, "Ungültige Anwendungsparameter. Die Anwendung wird nun geschlossen.")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.CurrentVersionFormat, "Aktuelle Version: {0}")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.FileSizeFormat, "Dateigröße {0:n} MB")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ViewChangelog, "Changelog einsehen")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ChecksumVerificationFailed, "Die Checksummenprüfung der heruntergeladenen Datei ist fehlgeschlagen. Dies ist ein deutliches Anzeichen für einen fehlerhaften Download. Wir empfehlen die heruntergeladenen Datei nicht zu verwenden. Möchten sie die Datei trotz fehlerhafter Checksumme verwenden?")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.DownloadingUpdateFormat, "Das Update wird heruntergeladen ({0:n} / {1:n} MB)")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.DownloadingUpdateInformationFormat, "Updateinformationen werden geladen ({0:n} / {1:n} Byte)")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.OpeningChangelogFormat, "Changelog wird geöffnet ({0:n} / {1:n} KB)")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.HideProxySettings, "Proxy Einstellungen ausblenden")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.InstalledVersion, "Installierte Version: ")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ApplicationsToCloseMessage, "Folgende Programme müssen vor einem Update geschlossen werden.")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.SetupAbortedOrFailed, "Installation wurde abgebrochen oder ist fehlgeschlagen.")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.LoadingOnlineInformationen, "Lade online Informationen")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.PdfViewerNeededMesssage, "Um das Changelog zu öffnen muss ein PDF Viewer installiert sein.")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ConfigureProxyServerHeadline, "Proxy Server für den Zugriff auf den Update Server konfigurieren")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.NoProxy, "Kein Proxy")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.AutodetectProxyServerSettings, "Die Proxy-Einstellungen für dieses Netzwerk automatisch erkennen")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ManualProxyConfiguration, "Manuelle Proxy-Konfiguration")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.InstallUpdate, "Update installieren")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.TheUpdateIsReadyToInstall, "Das Update ist bereit für die Installation")
        ' These ids are added after both tables exist, one language after the other. Any new id
        ' needs an entry for both languages as well.
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.InformUserToSetupInternetConnection, "The update program failed to establish a connection to the Bridalio update server. Please check your internet connection and the chosen proxy server settings. If your settings are correct, there is also a slight chance that our update server is temporary offline for maintenance or busy. If so, please try it again in a few minutes.")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.InformUserToSetupInternetConnection, "Das Update-Programm konnte keine Verbindung zum Update Server herstellen. Prüfen Sie bitte, ob Sie mit dem Internet verbunden sind und die richtigen Proxy-Einstellungen gewählt haben. Es besteht auch eine geringe Chance, dass der Update Server zeitweise für Wartungsarbeiten offline ist. Versuchen Sie es in diesem Fall bitte in einigen Minuten noch einmal.")
        Item(BxUpdaterLanguage.English).Add(BxUpdaterStringID.CheckingServerAvailability, "Checking Server Availability")
        Item(BxUpdaterLanguage.German).Add(BxUpdaterStringID.CheckingServerAvailability, "Überprüfe die Verfügbarkeit des Update-Servers")

    End Sub


End Class
