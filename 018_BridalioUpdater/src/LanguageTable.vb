''' <summary>
''' Mappt fuer <seealso cref="BxUpdaterLanguage"/> und <seealso cref="BxUpdaterStringID"/> konkrete Strings
''' </summary>
Public Class LanguageTable :Inherits Dictionary(Of BxUpdaterLanguage, Dictionary(Of BxUpdaterStringID, String))

#Region "Properties"
    ''' <summary>
    ''' Aktuelle Sprache
    ''' </summary>
    Private myLanguage As BxUpdaterLanguage
    ''' <summary>
    ''' No check is made here; setting a language that has no table makes every later GetString call
    ''' throw KeyNotFoundException.
    ''' </summary>
    Public Property CurrentLanguage() As BxUpdaterLanguage
        Get
            Return Me.myLanguage
        End Get
        Set(ByVal value As BxUpdaterLanguage)
            myLanguage = value
        End Set
    End Property

    ''' <summary>
    ''' Both lookups use the dictionary indexer, so a missing language or string ID throws
    ''' KeyNotFoundException rather than falling back to another text.
    ''' </summary>
    Public Function GetString(ByVal aStringId As BxUpdaterStringID) As String
         Return Me(CurrentLanguage)(aStringId)
     End Function
    Public Function GetString(ByVal aLanguage As BxUpdaterLanguage, ByVal aStringId As BxUpdaterStringID) As String
         Return Me(aLanguage)(aStringId)
     End Function
#End Region

    ''' <summary>
    ''' Every ID added for English must also be added for German, and the reverse, or GetString
    ''' fails only once that language is active. Add throws ArgumentException on a repeated ID, so a
    ''' duplicate line stops construction.
    ''' </summary>
    Public Sub New(ByVal defaultLanguage As BxUpdaterLanguage)
        ' Only stores the value; the tables are filled below, and nothing is looked up during
        ' construction.
        CurrentLanguage = defaultLanguage

        ' --- Sprachtabelle ----------------------------------------------- '
        Me.Add(BxUpdaterLanguage.English, New Dictionary(Of BxUpdaterStringID, String))
        ' --- Common Strings
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.Close, "Close")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.Description, "Description")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.Retry, "Retry")

        ' --- Header ---------------------------
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ProductIsNotUpdateable, "This product is not updateable")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ShowProxySettings, "Show Proxy Settings")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.CheckForUpdates, "Check for Updates")

        ' --- Listview -----------------------------------------------------
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.FileSize, "FileSize")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ReleaseNotes, "Release Notes")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.SoftwareUpdate, "Software Update")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ASoftwareUpdateIsAvailable, "A software update is available")

        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ValidatingSetup, "Validating Setup")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.DownloadAndInstall, "Download and Install")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.InitializeDownloadOfChangelog, "Initialize download of changelog")

        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.AbortDownload, "Abort Download")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.TheSoftwareIsUpToDate, "The software is up-to-date")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.UpdateIsInstallingMessage, "Update is installing. Please follow the setup instructons given by the installer.")

        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.AnotherUpdaterWarningMessage, "Another updater is running. Please close it first.")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.UnableToLocateTheIniFile, "Unable to locate the updater ini file.")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.InvalidApplicationStartMessage, "Invalid application start. The updater closes now.")

        ' Both languages must keep the same placeholder indexes, and none may exceed the number of
        ' arguments the caller passes, or String.Format throws FormatException.
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.CurrentVersionFormat, "CurrentVersion: {0}")
        ' "n" gives group separators and two decimals in the current culture, e.g. 12.5 becomes
        ' "12.50" under en-US and "12,50" under de-DE. The value must already be in MB; the format
        ' does not scale it.
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.FileSizeFormat, "Filesize: {0:n} MB")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ViewChangelog, "View Changelog")

        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ChecksumVerificationFailed, "The Checksum verification of the downloaded file failed. Everything points to a corrupted or damaged file. Do you want to use the file anyway?")

        ' The three progress formats use different units: MB for the update, bytes for the update
        ' information, KB for the changelog. Both arguments must be in that unit, e.g. 3.2 and 10
        ' give "Downloading Update (3.20 / 10.00 MB)" under en-US.
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.DownloadingUpdateFormat, "Downloading Update ({0:n} / {1:n} MB)")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.DownloadingUpdateInformationFormat, "Downloading Update Information ({0:n} / {1:n} Byte)")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.OpeningChangelogFormat, "Opening changelog ({0:n} / {1:n} KB)")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.HideProxySettings, "Hide Proxy Settings")
        ' The trailing space is part of the text; removing it joins the label directly to whatever
        ' follows.
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.InstalledVersion, "Installed Version: ")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ApplicationsToCloseMessage, "This Applications must be closed before installation.")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.SetupAbortedOrFailed, "Setup aborted or failed.")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.LoadingOnlineInformationen, "Loading online informationen")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.PdfViewerNeededMesssage, "Viewing the Changelog requires an installed PDF Viewer.")

        '--- Proxy Settings
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ConfigureProxyServerHeadline, "Configure your Proxy Server Settings to access the Web")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.NoProxy, "Do not use a Proxy Server")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.AutodetectProxyServerSettings, "Autodetect global Proxy Server Settings")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.ManualProxyConfiguration, "I choose to configure the Proxy Server manually")

        ' --- Setup Options
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.InstallUpdate, "Install Update")
        Me(BxUpdaterLanguage.English).Add(BxUpdaterStringID.TheUpdateIsReadyToInstall, "The update is ready to install")

        '=== GERMAN ====================================================== '
        Me.Add(BxUpdaterLanguage.German, New Dictionary(Of BxUpdaterStringID, String))
        ' --- Common Strings
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.Close, "Schließen")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.Description, "Beschreibung")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.Retry, "Wiederholen")

        ' --- Header-------------------------------------------------------
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ProductIsNotUpdateable, "Dieses Produkt ist nicht von Updater unterstützt.")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ShowProxySettings, "Proxy Einstellungen anzeigen")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.CheckForUpdates, "Nach Updates suchen")

        ' --- Listview
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.FileSize, "Dateigröße")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ReleaseNotes, "Kurzbeschreibung")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.SoftwareUpdate, "Software Update")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ASoftwareUpdateIsAvailable, "Ein Update ist verfügbar")

        ' --- Update Options
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ValidatingSetup, "Überprüfe das Setup")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.DownloadAndInstall, "Downloaden und installieren")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.InitializeDownloadOfChangelog, "Initialiere den Download vom Changelog")

        ' --- Updater
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.AbortDownload, "Download Abbrechen")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.TheSoftwareIsUpToDate, "Ihre Software ist auf dem neusten Stand")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.UpdateIsInstallingMessage, "Das Update wird installiert. Folgen sie den Anweisungen vom Setup.")

        ' --- Update Notifications
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.AnotherUpdaterWarningMessage, "Es wird bereits ein Update ausgeführt. Bitte beenden sie das bereits laufende update.")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.UnableToLocateTheIniFile, "Die ini Datei des Updaters konnte nicht gefunden werden.")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.InvalidApplicationStartMessage, "Ungültige Anwendungsparameter. Die Anwendung wird nun geschlossen.")

        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.CurrentVersionFormat, "Aktuelle Version: {0}")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.FileSizeFormat, "Dateigröße {0:n} MB")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ViewChangelog, "Changelog einsehen")

        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ChecksumVerificationFailed, "Die Checksummenprüfung der heruntergeladenen Datei ist fehlgeschlagen. Dies ist ein deutliches Anzeichen für einen fehlerhaten Download. Wir empfehlen die heruntergeladenen Datei nicht zu verwenden. Möchten sie die Datei trotz fehlerhafter Checksumme verwenden?")

        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.DownloadingUpdateFormat, "Das Update wird heruntergeladen ({0:n} / {1:n} MB)")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.DownloadingUpdateInformationFormat, "Updateinformationen werden geladen ({0:n} / {1:n} Byte)")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.OpeningChangelogFormat, "Changelog wird geöffnet ({0:n} / {1:n} KB)")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.HideProxySettings, "Proxy Einstellungen ausblenden")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.InstalledVersion, "Installierte Version: ")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ApplicationsToCloseMessage, "Folgende Programme müssen vor einem Update geschlossen werden.")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.SetupAbortedOrFailed, "Installation wurde abgebrochen oder ist fehlgeschlagen.")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.LoadingOnlineInformationen, "Lade online Informationen")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.PdfViewerNeededMesssage, "Um das Changelog zu öffnen muss ein PDF Viewer installiert sein.")

        '--- Proxy Settings
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ConfigureProxyServerHeadline, "Proxy Server für den Zugriff auf den Update Server konfigurieren")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.NoProxy, "Kein Proxy")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.AutodetectProxyServerSettings, "Die Proxy-Einstellungen für dieses Netzwerk automatisch erkennen")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.ManualProxyConfiguration, "Manuelle Proxy-Konfiguration")

        ' --- Setup Options
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.InstallUpdate, "Update installieren")
        Me(BxUpdaterLanguage.German).Add(BxUpdaterStringID.TheUpdateIsReadyToInstall, "Das Update ist bereit für die Installation")
        ' --- /Sprachtabelle ---------------------------------------------- '

    End Sub

End Class
