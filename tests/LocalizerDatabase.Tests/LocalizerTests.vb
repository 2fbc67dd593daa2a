Imports System.Globalization
Imports System.Threading
Imports Bridalio.Localizer
Imports Xunit

' The tests switch the one shared interface language, so they run one after another.
<Collection("Language")>
Public Class LocalizerTests

    Private Class RecordingObserver
        Implements ILanguageObserver

        Public ReadOnly Texts As New List(Of String)

        Public Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
            Texts.Add(StringProvider.Strings.Common.Success)
        End Sub
    End Class

    <Fact>
    Public Sub TextFollowsLanguage_OtherLanguagesReadEnglish()
        StringProvider.Language = LanguageEnum.English
        Assert.Equal("succeeded", StringProvider.Strings.Common.Success)

        StringProvider.Language = LanguageEnum.German
        Assert.Equal("erfolgreich", StringProvider.Strings.Common.Success)
        StringProvider.Language = LanguageEnum.German_Standard
        Assert.Equal("Hallo Welt", StringProvider.Strings.Common.HelloWorld)

        StringProvider.Language = LanguageEnum.French
        Assert.Equal("succeeded", StringProvider.Strings.Common.Success)
    End Sub

    <Fact>
    Public Sub ObserverReadsTextsWhenAddedAndAfterEverySwitch()
        StringProvider.Language = LanguageEnum.English
        Dim observer As New RecordingObserver()

        StringProvider.AddLanguageObserver(observer)
        StringProvider.Language = LanguageEnum.German
        StringProvider.Language = LanguageEnum.German
        StringProvider.Language = LanguageEnum.English

        Assert.Equal(New String() {"succeeded", "erfolgreich", "succeeded"}, observer.Texts.ToArray())
        GC.KeepAlive(observer)
    End Sub

    <Fact>
    Public Sub AutomaticFollowsTheWindowsInterfaceCulture()
        Dim saved As CultureInfo = Thread.CurrentThread.CurrentUICulture
        Try
            StringProvider.Language = LanguageEnum.Automatic
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("de-DE")
            Assert.Equal("erfolgreich", StringProvider.Strings.Common.Success)
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("fr-FR")
            Assert.Equal("succeeded", StringProvider.Strings.Common.Success)
        Finally
            Thread.CurrentThread.CurrentUICulture = saved
            StringProvider.Language = LanguageEnum.English
        End Try
    End Sub

    <Fact>
    Public Sub NumberedStringsNotInTheDatabaseGiveAMarker()
        Assert.Equal("[1940]", StringProvider.GetStringByID(1940, False))
    End Sub

    <Fact>
    Public Sub LanguageSettingAndIsoCodes()
        Assert.Equal(LanguageEnum.French, LocalizeTools.GetLanguageEnumForString("French"))
        Assert.Equal(LanguageEnum.DefaultLanguage, LocalizeTools.GetLanguageEnumForString(""))
        Assert.Equal(LanguageEnum.DefaultLanguage, LocalizeTools.GetLanguageEnumForString("Klingon"))
        Assert.Equal(LanguageEnum.German, LocalizeTools.Iso639ToLanguage("de"))
        Assert.Equal(LanguageEnum.English, LocalizeTools.Iso639ToLanguage("xx"))
        Assert.Equal("pt", LocalizeTools.LanguageToIso639(LanguageEnum.Portugesisch_BR))
        ' Only a language with a flag gets a button in the settings.
        Assert.NotNull(LocalizeTools.GetLanguageImage(LanguageEnum.French, LanguageImageSizes.Flag24))
        Assert.Null(LocalizeTools.GetLanguageImage(LanguageEnum.Automatic, LanguageImageSizes.Flag24))
    End Sub

End Class
