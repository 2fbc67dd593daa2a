Option Compare Text

Imports System.IO
Imports Bridalio.Shared
Imports Bridalio.Shared.Multimedia
Imports Bridalio.Hardware
Imports Bridalio.Localizer
Imports Bridalio.Software
Imports Bridalio.Windows.Forms

Partial Public Class SettingsGUI
    Inherits UserControl
    Implements ILanguageObserver

    Private WithEvents OperatorModePanel As BxPanel

    Public PasswordChanged As Boolean = False
    Dim UpdateingProjectPassword As Boolean = False
    Dim UpdateingSoftwarePassword As Boolean = False
    ''' <summary>
    ''' Starts True and is cleared near the end of New, before the licence list is filled.
    ''' </summary>
    Dim UpdatingForm As Boolean = True

    ''' <summary>
    ''' The order matters: the language buttons use the language already in effect, and the observer
    ''' is registered only after every control exists, so a language change never touches a
    ''' half-built panel.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        InsertSoundFiles()
        RefreshLanguageList()
        InitFileExtensions()
        StringProvider.AddLanguageObserver(Me)

        ' Add any initialization after the InitializeComponent() call.
        UpdatingForm = False
        UpdateLicenceList()
    End Sub

    Private Sub InitFileExtensions()
        ' The icon files are expected under "Other\Icons" beside the executable. .s19, .mcd and
        ' .mhx share mhx.ico, and .hex and .ihx share ihx.ico.
        UC_FileAssociation.AddFileExtension(New BxFileAssociation(".pep", False, Application.ProductName, Application.ExecutablePath, Application.StartupPath & "\Other\Icons\pep.ico", ""))
        UC_FileAssociation.AddFileExtension(New BxFileAssociation(".s19", False, Application.ProductName, Application.ExecutablePath, Application.StartupPath & "\Other\Icons\mhx.ico", ""))
        UC_FileAssociation.AddFileExtension(New BxFileAssociation(".mcd", False, Application.ProductName, Application.ExecutablePath, Application.StartupPath & "\Other\Icons\mhx.ico", ""))
        UC_FileAssociation.AddFileExtension(New BxFileAssociation(".mhx", False, Application.ProductName, Application.ExecutablePath, Application.StartupPath & "\Other\Icons\mhx.ico", ""))
        UC_FileAssociation.AddFileExtension(New BxFileAssociation(".hex", False, Application.ProductName, Application.ExecutablePath, Application.StartupPath & "\Other\Icons\ihx.ico", ""))
        UC_FileAssociation.AddFileExtension(New BxFileAssociation(".ihx", False, Application.ProductName, Application.ExecutablePath, Application.StartupPath & "\Other\Icons\ihx.ico", ""))
        UC_FileAssociation.AddFileExtension(New BxFileAssociation(".bin", False, Application.ProductName, Application.ExecutablePath, Application.StartupPath & "\Other\Icons\bin.ico", ""))
    End Sub
    ''' <summary>
    ''' An empty device collection returns False. The first BX48 found ends the search. Every entry
    ''' must be a BxUsbDevice, or DirectCast throws InvalidCastException.
    ''' </summary>
    Public Function IsBx48Connected() As Boolean
        For index As Integer = 0 To BxUsbDeviceManager.Singleton.Count - 1
            ' Models not listed here fall through the Select and are skipped just like the listed
            ' ones.
            Select Case DirectCast(BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(index), BxUsbDevice).DeviceModel
                Case BxDeviceModel.Bx32
                    Continue For
                Case BxDeviceModel.Bx32P
                    Continue For
                Case BxDeviceModel.Bx40
                    Continue For
                Case BxDeviceModel.Bx48
                    Return True
            End Select
        Next
        Return False
    End Function
    Private Sub RefreshLanguageList()
        Dim Index As Integer = 0
        For Each Language As LanguageEnum In [Enum].GetValues(GetType(LanguageEnum))
            Dim Flag As Image = LocalizeTools.GetLanguageImage(Language, LanguageImageSizes.Flag24)
            Dim Name As String = LocalizeTools.GetLanguageString(Language)
            Dim LanguageAvailable As Boolean
            ' A language without a 24px flag gets no image and no button, even if the Select below
            ' would allow it.
            If Flag Is Nothing Then
                Continue For
            Else
                ImageList.Images.Add(Flag)
            End If

            ' Only the languages listed here get a button. Any enum value added later stays hidden
            ' until it is added here.
            Select Case Language
                Case LanguageEnum.English_CA
                    LanguageAvailable = True
                Case LanguageEnum.English_US
                    LanguageAvailable = True
                Case LanguageEnum.Bulgarian
                    LanguageAvailable = True
                Case LanguageEnum.German_DE
                    LanguageAvailable = True
                Case LanguageEnum.German_CH
                    LanguageAvailable = True
                Case LanguageEnum.French
                    LanguageAvailable = True
                Case LanguageEnum.Italiano
                    LanguageAvailable = True
                Case LanguageEnum.Espanol
                    LanguageAvailable = True
                Case LanguageEnum.Indonesian
                    LanguageAvailable = True
                Case LanguageEnum.Portugesisch_BR
                    LanguageAvailable = True
                Case LanguageEnum.Portugesisch_PT
                    LanguageAvailable = True
                Case LanguageEnum.Polish
                    LanguageAvailable = True
                Case LanguageEnum.Czech
                    LanguageAvailable = True
                Case LanguageEnum.Slovakian
                    LanguageAvailable = True
                Case LanguageEnum.Dutch
                    LanguageAvailable = True
                Case LanguageEnum.Korean
                    LanguageAvailable = True
                Case LanguageEnum.Chinese
                    LanguageAvailable = True
                Case LanguageEnum.Arabic
                    LanguageAvailable = True
                Case LanguageEnum.Japanese
                    LanguageAvailable = True
                Case LanguageEnum.Russian
                    LanguageAvailable = True
                Case LanguageEnum.Deutsch
                    LanguageAvailable = True
                Case LanguageEnum.Vietnamese
                    LanguageAvailable = True
                Case LanguageEnum.PortuguesePortugal
                    LanguageAvailable = True
                Case LanguageEnum.PortugueseBrazilian
                    LanguageAvailable = True
                Case LanguageEnum.Turkish
                    LanguageAvailable = True
                Case Else
                    LanguageAvailable = False
            End Select
            Dim FormerY As Integer = 1
            If LanguageAvailable Then
                Dim LanguageButton As New BxGdiButton()
                ' Index counts only the buttons actually created, so the buttons stack without
                ' gaps. For example, the third button sits at y = 2 * 31 = 62.
                LanguageButton.Location = New Point(10, Index * 31)
                LanguageButton.Size = New Size(200, 31)
                LanguageButton.Text = Name
                LanguageButton.Tag = Language
                LanguageButton.Font = New Font(LanguageButton.Font, FontStyle.Bold)
                FormerY += 1
                LanguageButton.Image = LocalizeTools.GetLanguageImage(Language, LanguageImageSizes.Flag24)
                LanguageButton.ImageAlign = ContentAlignment.MiddleLeft
                LanguageButton.ImageOffset = New Point(3, 0)
                LanguageButton.TextAlign = ContentAlignment.MiddleLeft
                LanguageButton.Renderer = BxRenderer.Blue
                LanguageButton.Enabled = LanguageAvailable
                AddHandler LanguageButton.ButtonClicked, AddressOf LanguageButtonClicked
                LanguagePage.Controls.Add(LanguageButton)
                ' A visible frame marks the active language. Every other button hides its bounds.
                If Language = StringProvider.Language Then
                    LanguageButton.HideButtonBounds = False
                Else
                    LanguageButton.HideButtonBounds = True
                End If

                Index += 1
            End If
        Next

    End Sub

    Private Sub LanguageButtonClicked(sender As Object, e As EventArgs)
        Dim Btn As BxGdiButton = DirectCast(sender, BxGdiButton)
        Dim Lang As LanguageEnum = DirectCast(Btn.Tag, LanguageEnum)
        ' Clicking the language that is already active does nothing.
        If Lang <> StringProvider.Language Then
            ' This loop casts every control on LanguagePage to BxGdiButton. Any other control type
            ' placed on this page would throw InvalidCastException.
            For Each C As BxGdiButton In LanguagePage.Controls
                C.HideButtonBounds = True
            Next
            Btn.HideButtonBounds = False
            StringProvider.Language = Lang
            ' The setting is saved as the enum name, for example "French".
            Bridalio.Software.Settings.ProgExpress.Other.Language = Lang.ToString()
            ' The button labels are read again only after StringProvider.Language has been set.
            ' Moving this loop above the switch would read them under the previous language.
            For Each C As BxGdiButton In LanguagePage.Controls
                C.Text = LocalizeTools.GetLanguageString(DirectCast(C.Tag, LanguageEnum))
            Next
        End If
    End Sub
    Private Sub btnAutoLoadProjectPathBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BxGdiButton1.ButtonClicked
        ' The dialog is shared by all browse buttons, so each handler resets DefaultExt and Filter
        ' before showing it. If the user cancels, the text box keeps its old value.
        OpenFileDialog.DefaultExt = "pep"
        OpenFileDialog.Filter = StringProvider.Strings.Chip.Common.ProgExpressProjectFile & " *.pep|*.pep"
        If OpenFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Me.txtAutoLoadProjectPath.Text = OpenFileDialog.FileName
        End If
    End Sub
    Private Sub btnSoundFinishedBrowse_Click(sender As Object, e As EventArgs) Handles BxGdiButton3.ButtonClicked
        OpenFileDialog.DefaultExt = "wav"
        OpenFileDialog.Filter = StringProvider.Strings.Multimedia.Audio.WavFiles & " *.wav|*.wav"
        If OpenFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Me.cboSoundProcessFinishedPath.Text = OpenFileDialog.FileName
        End If
    End Sub
    Private Sub btnSoundFailedBrowse_Click(sender As Object, e As EventArgs) Handles BxGdiButton4.ButtonClicked
        OpenFileDialog.DefaultExt = "wav"
        OpenFileDialog.Filter = StringProvider.Strings.Multimedia.Audio.WavFiles & " *.wav|*.wav"
        If OpenFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Me.cboSoundProcessFailedPath.Text = OpenFileDialog.FileName
        End If
    End Sub
    Public Sub InsertSoundFiles()
        Dim AppName As String = My.Application.Info.ProductName.ToLower()
        'content items für cbo soundfile finished
        Dim soundfolder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sounds")
        Dim itemFolder As String = "Sounds"
        ' The first folder tried is "Sounds" under the application base directory.
        Dim sDir As New DirectoryInfo(soundfolder)
        If Not sDir.Exists Then
            Dim sep As Char = Path.DirectorySeparatorChar
            ' This relative fallback resolves against the current working directory, two levels
            ' up, not against the base directory.
            Dim altFolder As String = ".." & sep & ".." & sep & "Sounds"
            sDir = New DirectoryInfo(altFolder)
            If Not sDir.Exists Then
                ' If neither folder exists, the message names only the first path. Both lists then
                ' stay empty.
                BxMsgBox.ShowDialog(StringProvider.Strings.Files.Messages.CantFindFile & System.Environment.NewLine & soundfolder)
                Return
            End If
            soundfolder = altFolder
            ' The players resolve a relative item against the base directory, so the items name
            ' the folder found here in full.
            itemFolder = sDir.FullName
        End If

        ' Every file in the folder is added, whatever its extension. The item text is relative,
        ' for example "Sounds\done.wav", unless the fallback folder is used. The lists are never
        ' cleared, so calling this again adds duplicates.
        For Each fi As FileInfo In sDir.GetFiles()
            cboSoundProcessFinishedPath.Items.Add(Path.Combine(itemFolder, fi.Name))
            'content items für cbo soundfile failed
            cboSoundProcessFailedPath.Items.Add(Path.Combine(itemFolder, fi.Name))
        Next
    End Sub
    Private Sub btnSoundFinishedTest_Click(sender As Object, e As EventArgs) Handles BxGdiButton5.ButtonClicked
        ' Plays whatever the combo box holds, including a path the user typed in.
        Sound.PlaySound(cboSoundProcessFinishedPath.Text)
    End Sub
    Private Sub btnSoundFailedTest_Click(sender As Object, e As EventArgs) Handles BxGdiButton6.ButtonClicked
        Sound.PlaySound(cboSoundProcessFailedPath.Text)
    End Sub

    Private Sub ProjectPasswordTextbox_KeyUp(sender As Object, e As KeyEventArgs) Handles ProjectPasswordTextbox.KeyUp
        ' Any non-empty text ticks the checkbox, and clearing the text unticks it.
        ProjectSecureOpModeByPasswordCheckbox.Checked = (ProjectPasswordTextbox.Text <> "")
    End Sub

    Public Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        ' "{1}" is replaced with a fixed list of model names that is not translated.
        grpMultiPassVerification.Text = StringProvider.Strings.Chip.Methods.Verify.MultiPassVerification.Replace("{1}", "BX32-II, BX32P-II, BX40-I/II, BX48-I/II, BX448 & BX848")
        grpSecurityFeatures.Text = StringProvider.Strings.Programmer.Features.SecurityFeatures
        chkTestPinContacts.Text = StringProvider.Strings.Programmer.Features.PinContactTest.Replace("{1}", "BX48, BX448 & BX848")
        chkOvercurrentMonitoring.Text = StringProvider.Strings.Programmer.Features.OverCurrentProtection.Replace("{1}", "BX48, BX448 & BX848")
        chkCalculateChipChecksums.Text = StringProvider.Strings.Chip.Common.CalculateChipChecksums

        GeneralPage.Text = StringProvider.Strings.Common.General
        ProjectsPage.Text = StringProvider.Strings.Common.Project
        FileAssociationsPage.Text = StringProvider.Strings.Files.Associations.FileAssociations
        LanguagePage.Text = StringProvider.Strings.Languages.Common.Language
        ModulesPage.Text = StringProvider.Strings.Common.AddOns
        LicNameColumn.Text = StringProvider.Strings.Dialogs.AboutDialog.LicenseVersion
        LicUserColumn.Text = StringProvider.Strings.Dialogs.Activation.Licensee
        LicCompanyColumn.Text = StringProvider.Strings.Dialogs.AboutDialog.Company
        LicActivationState.Text = StringProvider.Strings.Dialogs.Activation.Activation

        For Each I As ListViewItem In ListView1.Items
            ' Rows without a Tag always show Yes.
            If I.Tag Is Nothing Then
                Console.WriteLine(I.SubItems(3).Text)
                ' Every row needs at least four subitems. Otherwise SubItems(3) throws
                ' ArgumentOutOfRangeException.
                I.SubItems(3).Text = StringProvider.Strings.Common.Yes
            Else
                ' Tag is Object, so isUseable is resolved at run time. A tag object without that
                ' member throws here.
                If I.Tag.isUseable Then
                    I.SubItems(3).Text = StringProvider.Strings.Common.Yes
                Else
                    I.SubItems(3).Text = StringProvider.Strings.Common.No
                End If
            End If
        Next

        ' The panel layout follows the reading direction of the selected language.
        Me.RightToLeft = StringProvider.RightToLeft
    End Sub
End Class
