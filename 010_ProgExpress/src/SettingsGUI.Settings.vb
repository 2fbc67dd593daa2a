Option Compare Text
Option Explicit On

Imports System.Linq.Expressions
Imports Bridalio
Imports Bridalio.Localizer
Imports Bridalio.Windows.Forms
Imports Bridalio.Hardware
Imports Bridalio.Shared
Imports Bridalio.Shared.Web
Imports Bridalio.Software
Imports Bridalio.Windows.Forms.Dialogs
Imports System.IO
Partial Public Class SettingsGUI
    Inherits System.Windows.Forms.UserControl
    Implements Bridalio.Localizer.ILanguageObserver

    ' This region is used to update the form with the current settings.
#Region "Update"


    Public Sub ShowSettings()

        ' The form will be updated with the current settings from the
        ' project file instance and the global programmer settings.
        ' The settings will be shown to the user.
        UpdatingForm = True

        ' With no Case Else, a value outside the three options checks no new button.
        Select Case SettingsSoftware.AutoLoad
            Case AutoLoadOption.LastSettings : rbnAutoLoadLastSettings.Checked = True
            Case AutoLoadOption.LastProject : rbnAutoLoadLastProject.Checked = True
            Case AutoLoadOption.SpecifiedProject : rbnAutoLoadProject.Checked = True
        End Select
        txtAutoLoadProjectPath.Text = SettingsSoftware.AutoLoadProjectPath
        chkAutoSaveProject.Checked = SettingsSoftware.AutoSaveProject
        ChkCustomWindowDecoration.Checked = SettingsSoftware.CustomWindowDecoration
        chkWorkDirectoryUsed.Checked = GlobalProgrammerSettings.WorkDirectoryUsed
        txtWorkDirectoryPath.Text = GlobalProgrammerSettings.WorkDirectoryPath
        cboAutomaticSoftwareUpdates.Checked = SettingsSoftware.AutomaticSoftwareUpdates
        chkMsgWarningFileSize.Checked = GlobalProgrammerSettings.MsgWarningFileSize
        chkMsgWarningChipPositionSpecial.Checked = GlobalProgrammerSettings.MsgWarningChipPositionSpecial
        chkPlaySoundProcessFinished.Checked = GlobalProgrammerSettings.PlaySoundProcessFinished
        cboSoundProcessFinishedPath.Text = GlobalProgrammerSettings.SoundProcessFinishedPath
        chkPlaySoundProcessFailed.Checked = GlobalProgrammerSettings.PlaySoundProcessFailed
        cboSoundProcessFailedPath.Text = GlobalProgrammerSettings.SoundProcessFailedPath

        '  Setting the operator mode using the project file and the software settings.
        ProjectLockModeSelectionCheckbox.Checked = SettingsProject.LockModeSelection
        ProjectSecureOpModeByPasswordCheckbox.Checked = SettingsProject.LockByPasswordActiv
        SoftwareLockModeSelectionCheckbox.Checked = Software.Settings.ProgExpress.OperatorMode.LockModeSelection
        SoftwareSecureOpModeByPasswordCheckbox.Checked = Software.Settings.ProgExpress.OperatorMode.LockByPasswordActiv
        SoftwareAutoActivateOpModeOnStartupCheckbox.Checked = Software.Settings.ProgExpress.OperatorMode.ActivateOpModeOnStartup
        ProjectAutoActivateOpModeOnStartupCheckbox.Checked = SettingsProject.AutoLock

        ' The flag stops the TextChanged handler from marking the password as changed. The box
        ' receives the stored hash, not the password; if it were marked changed, UseSettings would
        ' hash the hash and store that.
        UpdateingProjectPassword = True
        ' Under VB string comparison a Nothing hash also equals "", so the box always gets a
        ' string.
        If SettingsProject.LockPasswordHash <> "" Then
            ProjectPasswordTextbox.Text = SettingsProject.LockPasswordHash
        Else
            ProjectPasswordTextbox.Text = ""
        End If
        UpdateingProjectPassword = False
        ' The box now holds the stored hash again, so earlier typing no longer counts.
        PasswordChanged = False

        ' Same guard for the software password. Without it, its TextChanged handler would call
        ' UseSettings in the middle of loading and hash the stored hash.
        UpdateingSoftwarePassword = True
        SoftwarePasswordTextbox.Text = Software.Settings.ProgExpress.OperatorMode.LockPasswordHash
        UpdateingSoftwarePassword = False

        ' Setting the fill unused bytes value and the verify count
        hdbFillUnusedWith2.ByteValue = GlobalProgrammerSettings.FillUnusedBytesWith
        verifyCheckNum.LongValue = GlobalProgrammerSettings.VerifyNum

        ' As above, an unknown byte order checks no new button.
        Select Case GlobalProgrammerSettings.ByteOrderAt16BitChips
            Case BxTypes.BxByteOrder.LittleEndian
                rbnByteOrder16BitLSBMSB.Checked = True
            Case BxTypes.BxByteOrder.BigEndian
                rbnByteOrder16BitMSBLSB.Checked = True
        End Select

        chkMirrorBufferDataOnHigherChipAddressLines.Checked = GlobalProgrammerSettings.MirrorBufferDataOnHigherChipAddressLines
        chkVerifyMin.Checked = GlobalProgrammerSettings.RunVerifyMin
        chkVerifyNominal.Checked = GlobalProgrammerSettings.RunVerifyNominal
        chkVerifyMax.Checked = GlobalProgrammerSettings.RunVerifyMax
        chkTestPinContacts.Checked = GlobalProgrammerSettings.TestPinContacts
        chkOvercurrentMonitoring.Checked = GlobalProgrammerSettings.OverCurrentMonitoring
        chkCalculateChipChecksums.Checked = GlobalProgrammerSettings.CalculateChipChecksums

        ' Language:
        SettingsSoftware.LanguageString = StringProvider.Language.ToString()


        UpdatingForm = False
    End Sub

#End Region

    ' This region is used to apply the settings from the form to the current settings.
#Region "Apply"
    '/*\
    '/ Saves the settings from the form to the current application and 
    '/ programmer settings and to the project file settings.
    '\*/
    Public Sub UseSettings()

        ' Only a checked radio button decides. If none is checked, AutoLoad keeps its current
        ' value; the byte order below follows the same rule.
        If rbnAutoLoadLastSettings.Checked Then
            SettingsSoftware.AutoLoad = AutoLoadOption.LastSettings
        ElseIf rbnAutoLoadLastProject.Checked Then
            SettingsSoftware.AutoLoad = AutoLoadOption.LastProject
        ElseIf rbnAutoLoadProject.Checked Then
            SettingsSoftware.AutoLoad = AutoLoadOption.SpecifiedProject
        End If

        SettingsSoftware.AutoLoadProjectPath = txtAutoLoadProjectPath.Text
        SettingsSoftware.AutoSaveProject = chkAutoSaveProject.Checked
        GlobalProgrammerSettings.WorkDirectoryUsed = chkWorkDirectoryUsed.Checked
        GlobalProgrammerSettings.WorkDirectoryPath = txtWorkDirectoryPath.Text
        ' The checkbox handler already writes this value on every change, so the compare normally
        ' finds them equal. This line does not touch BxCustomForm.UseCustomRendering; the handler
        ' does.
        If SettingsSoftware.CustomWindowDecoration <> ChkCustomWindowDecoration.Checked Then SettingsSoftware.CustomWindowDecoration = ChkCustomWindowDecoration.Checked
        SettingsSoftware.AutomaticSoftwareUpdates = cboAutomaticSoftwareUpdates.Checked
        GlobalProgrammerSettings.MsgWarningFileSize = chkMsgWarningFileSize.Checked
        GlobalProgrammerSettings.MsgWarningChipPositionSpecial = chkMsgWarningChipPositionSpecial.Checked
        GlobalProgrammerSettings.PlaySoundProcessFinished = chkPlaySoundProcessFinished.Checked
        GlobalProgrammerSettings.SoundProcessFinishedPath = cboSoundProcessFinishedPath.Text
        GlobalProgrammerSettings.PlaySoundProcessFailed = chkPlaySoundProcessFailed.Checked
        GlobalProgrammerSettings.SoundProcessFailedPath = cboSoundProcessFailedPath.Text
        ' Operator Modes - Projectfile
        SettingsProject.LockModeSelection = ProjectLockModeSelectionCheckbox.Checked
        SettingsProject.LockByPasswordActiv = ProjectSecureOpModeByPasswordCheckbox.Checked
        ' These three software values are also written by their CheckedChanged handlers. Repeating
        ' them here keeps them in step when UseSettings is called from elsewhere.
        Software.Settings.ProgExpress.OperatorMode.LockModeSelection = SoftwareLockModeSelectionCheckbox.Checked
        Software.Settings.ProgExpress.OperatorMode.LockByPasswordActiv = SoftwareSecureOpModeByPasswordCheckbox.Checked
        Software.Settings.ProgExpress.OperatorMode.ActivateOpModeOnStartup = SoftwareAutoActivateOpModeOnStartupCheckbox.Checked
        SettingsProject.AutoLock = ProjectAutoActivateOpModeOnStartupCheckbox.Checked

        ' The password is hashed only when the user typed in the box since the last load or apply;
        ' otherwise the box still holds the stored hash, which must not be hashed again. Text is
        ' trimmed first, so " abc " and "abc" give the same hash, and a blank or whitespace-only
        ' entry stores "" and clears the password.
        If PasswordChanged = True Then
            Dim tempPassword As String = ProjectPasswordTextbox.Text.Trim
            If tempPassword.Length > 0 Then
                ' Hyphens are stripped from the hash text, e.g. "1A-2B-3C" is stored as "1A2B3C".
                tempPassword = HashAlgorithmForStrings.ConvertToHash(tempPassword).Replace("-", "")
            End If
            SettingsProject.LockPasswordHash = tempPassword
            ' Clearing the flag makes the next UseSettings leave the new hash alone until the user
            ' types again.
            PasswordChanged = False
        End If

        ' The software password follows the same rule. Its TextChanged handler calls UseSettings
        ' on every keystroke, so each keystroke hashes the whole current text and the last one
        ' wins.
        If SoftwarePasswordChanged = True Then
            Dim tempPassword As String = SoftwarePasswordTextbox.Text.Trim()
            If tempPassword.Length > 0 Then
                tempPassword = HashAlgorithmForStrings.ConvertToHash(tempPassword).Replace("-", "")
            End If
            Software.Settings.ProgExpress.OperatorMode.LockPasswordHash = tempPassword
            SoftwarePasswordChanged = False
        End If


        ' save the settings to the programmer
        GlobalProgrammerSettings.FillUnusedBytesWith = hdbFillUnusedWith2.ByteValue
        GlobalProgrammerSettings.VerifyNum = verifyCheckNum.LongValue
        If rbnByteOrder16BitLSBMSB.Checked Then
            GlobalProgrammerSettings.ByteOrderAt16BitChips = BxTypes.BxByteOrder.LittleEndian
        ElseIf rbnByteOrder16BitMSBLSB.Checked Then
            GlobalProgrammerSettings.ByteOrderAt16BitChips = BxTypes.BxByteOrder.BigEndian
        End If

        GlobalProgrammerSettings.MirrorBufferDataOnHigherChipAddressLines = chkMirrorBufferDataOnHigherChipAddressLines.Checked
        GlobalProgrammerSettings.RunVerifyMin = chkVerifyMin.Checked
        GlobalProgrammerSettings.RunVerifyNominal = chkVerifyNominal.Checked
        GlobalProgrammerSettings.RunVerifyMax = chkVerifyMax.Checked
        GlobalProgrammerSettings.TestPinContacts = chkTestPinContacts.Checked
        GlobalProgrammerSettings.OverCurrentMonitoring = chkOvercurrentMonitoring.Checked
        GlobalProgrammerSettings.CalculateChipChecksums = chkCalculateChipChecksums.Checked

        ' Language:
        SettingsSoftware.LanguageString = StringProvider.Language.ToString()

    End Sub

    ''' <summary>
    ''' This only marks the change. The new project password is hashed and stored on the next
    ''' UseSettings call, which typing here does not trigger.
    ''' </summary>
    Private Sub ProjectPasswordTextbox_TextChanged(sender As Object, e As EventArgs) Handles ProjectPasswordTextbox.TextChanged
        If UpdateingProjectPassword = False Then
            PasswordChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Function keys in this text box start the screenshot and video helpers of the main form. F2
    ''' to F5 choose a screenshot layout, F7 sets video options and F8 takes the screenshots; F9
    ''' does nothing.
    ''' </summary>
    Private Sub txtAutoLoadProjectPath_KeyDown(sender As Object, e As KeyEventArgs) Handles txtAutoLoadProjectPath.KeyDown

        Select Case e.KeyCode
            Case Keys.F2
                With MainEntryPoint.ProgExpress
                    .SetScreenshotSettings(MainForm.BxScreenshotType.BigProgMode)
                End With
            Case Keys.F3
                With MainEntryPoint.ProgExpress
                    .SetScreenshotSettings(MainForm.BxScreenshotType.BigHexEditorMode)
                End With
            Case Keys.F4
                With MainEntryPoint.ProgExpress
                    .SetScreenshotSettings(MainForm.BxScreenshotType.SmallProgMode)
                End With
            Case Keys.F5
                With MainEntryPoint.ProgExpress
                    .SetScreenshotSettings(MainForm.BxScreenshotType.SmallHexEditorMode)
                End With
            Case Keys.F7
                With MainEntryPoint.ProgExpress
                    .SetVideoSettings()
                End With
            Case Keys.F8
                With MainEntryPoint.ProgExpress
                    .MakeScreenshots()
                End With
            Case Keys.F9
        End Select

        ' Ctrl+P arms the product switch, and any key pressed without Ctrl disarms it. While
        ' armed, Ctrl+T selects ProgTuner and Ctrl+E selects ProgExpress, e.g. hold Ctrl and
        ' press P, then T.
        If e.Control = True And e.KeyCode = Keys.P Then
            SoftwareProductChangeRequested = True
        ElseIf e.Control = False Then
            SoftwareProductChangeRequested = False
        End If
        If e.Control = True And SoftwareProductChangeRequested = True And e.KeyCode = Keys.T Then MainEntryPoint.ProgExpress.BxSoftwareProduct = BxTypes.BxSoftwareProduct.ProgTuner
        If e.Control = True And SoftwareProductChangeRequested = True And e.KeyCode = Keys.E Then MainEntryPoint.ProgExpress.BxSoftwareProduct = BxTypes.BxSoftwareProduct.ProgExpress
    End Sub

    ''' <summary>
    ''' Choosing a folder also ticks the use checkbox. Both changes raise handlers that call
    ''' UseSettings, so the path is applied straight away. Cancel leaves both untouched.
    ''' </summary>
    Private Sub btnBrowseWorkDirectory_Click(sender As Object, e As EventArgs) Handles BxGdiButton2.ButtonClicked

        If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
            txtWorkDirectoryPath.Text = FolderBrowserDialog.SelectedPath
            chkWorkDirectoryUsed.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Once loading is finished, every keystroke applies the whole form, not just the path.
    ''' </summary>
    Private Sub txtWorkDirectoryPath_TextChanged(sender As Object, e As EventArgs) Handles txtWorkDirectoryPath.TextChanged
        If UpdatingForm = False Then UseSettings()
    End Sub

    Private Sub chkWorkDirectoryUsed_CheckedChanged(sender As Object, e As EventArgs) Handles chkWorkDirectoryUsed.CheckedChanged
        If UpdatingForm = False Then UseSettings()
    End Sub

    ''' <summary>
    ''' Licences are matched by ProductKey. A key already in the collection is not added again and
    ''' the stored state is left as is. The list is refreshed after any OK.
    ''' </summary>
    Private Sub AddModuleButton_Click(sender As Object, e As EventArgs) Handles AddModuleButton.ButtonClicked
        Using jsdf As New RegistrationForm
            Dim ms As MemoryStream = Nothing
            Try
                ' The embedded resource is handed to the registration dialog as its licence data.
                ' The stream is disposed in Finally, after the dialog closes.
                ms = New MemoryStream(My.Resources.pe_slide_until_2049)
                jsdf.LicenseStream = ms
                If jsdf.ShowDialog() = DialogResult.OK Then
                    Dim licenses As BxLicenseCollection = BxLicenseCollection.GetInstance
                    If Not licenses.Contains(jsdf.SelectedLicence.ProductKey) Then
                        licenses.AddSilent(jsdf.SelectedLicence)
                        ' The collection's state is written to the settings right after the add,
                        ' so it is kept with them.
                        Software.Settings.ProgExpress.AdditionalLicences = licenses.GetState()
                    End If
                    UpdateLicenceList()
                End If
            Finally
                ms.Dispose()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the licence collection. Each licence row carries its BxLicence in
    ''' Tag. The BX48 row added when that device is connected has no Tag, so remove and activate
    ''' pass over it.
    ''' </summary>
    Public Sub UpdateLicenceList()
        Dim newItem As ListViewItem
        ListView1.BeginUpdate()

        ListView1.Items.Clear()

        For Each item As BxLicence In BxLicenseCollection.GetInstance()
            newItem = New ListViewItem({item.GetLicenseName, item.Licensee, item.Company, item.GetActivationInfo})
            newItem.Tag = item
            ListView1.Items.Add(newItem)
        Next

        If IsBx48Connected() Then
            Dim producktId As String = "BX48 ChipTuner"
            Dim name As String = "Bridalio"
            Dim company As String = "Bridalio"
            Dim activatedKey As String = StringProvider.Strings.Common.Yes
            newItem = New ListViewItem({producktId, name, company, activatedKey})
            ListView1.Items.Add(newItem)
        End If
        ListView1.EndUpdate()

        ' Clearing the items drops the selection, so the button states are recalculated here.
        ListView1_SelectedIndexChanged(Me, EventArgs.Empty)

        ' When set, the top-level control must be a MainForm, or the CType throws
        ' InvalidCastException. Before the control is placed on a form this step is skipped.
        If Me.TopLevelControl IsNot Nothing Then
            Dim mainForm As MainForm = CType(Me.TopLevelControl, MainForm)
            mainForm.UpdateProductKind()
        End If
    End Sub

    ''' <summary>
    ''' Remove needs a selection. Activate is enabled if any licence row in the whole list, not just
    ''' the selection, is not yet activated, matching ActivateButton_Click, which activates all of
    ''' them. Rows without a Tag are skipped.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        RemoveLicenseButton.Enabled = ListView1.SelectedIndices.Count > 0
        ActivateButton.Enabled = False
        If ListView1.SelectedIndices.Count > 0 Then
            For Each item As ListViewItem In ListView1.Items
                If item.GetType.GetProperty("Tag") Is Nothing Then Continue For
                If item.Tag Is Nothing Then Continue For

                Dim licence As BxLicence = CType(item.Tag, BxLicence)
                If Not licence.IsActivated Then
                    ActivateButton.Enabled = True
                    Return
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Selected rows are read back to front and their licences removed by ProductKey; rows without
    ''' a Tag are skipped. The state is saved once after the loop, even if nothing was removed.
    ''' </summary>
    Private Sub RemoveLicenseButton_Click(sender As Object, e As EventArgs) Handles RemoveLicenseButton.ButtonClicked
        Dim indices As ListView.SelectedIndexCollection = ListView1.SelectedIndices
        Dim licences As BxLicenseCollection = BxLicenseCollection.GetInstance
        For i As Integer = indices.Count - 1 To 0 Step -1
            If ListView1.Items(indices.Item(i)).Tag Is Nothing Then Continue For
            Dim lic As BxLicence = CType(ListView1.Items(indices.Item(i)).Tag, BxLicence)
            If licences.Contains(lic.ProductKey) Then
                licences.RemoveProductKey(lic.ProductKey)
            End If
        Next
        Software.Settings.ProgExpress.AdditionalLicences = licences.GetState()
        UpdateLicenceList()
    End Sub
    Private Sub RefreshLicenseListButton_Click(sender As Object, e As EventArgs) Handles RefreshLicenseListButton.ButtonClicked
        UpdateLicenceList()
    End Sub

    ''' <summary>
    ''' Tries every licence not yet activated. The state is saved after each success, so earlier
    ''' activations stay stored even if a later one fails.
    ''' </summary>
    Private Sub ActivateButton_Click(sender As Object, e As EventArgs) Handles ActivateButton.ButtonClicked
        Dim licences As BxLicenseCollection = BxLicenseCollection.GetInstance
        For Each licence As BxLicence In licences
            If licence.IsActivated Then Continue For
            ' On False that licence stays unactivated and keeps the Activate button enabled.
            Dim doesActivated As Boolean = licence.DoActivate(True)

            If doesActivated Then
                Software.Settings.ProgExpress.AdditionalLicences = licences.GetState
            End If
        Next
        UpdateLicenceList()
    End Sub

    ''' <summary>
    ''' Applies at once and is not guarded by UpdatingForm, so ShowSettings also runs it and writes
    ''' back the value it just read.
    ''' </summary>
    Private Sub ChkCustomWindowDecoration_CheckedChanged(sender As Object, e As EventArgs) Handles ChkCustomWindowDecoration.CheckedChanged
        SettingsSoftware.CustomWindowDecoration = ChkCustomWindowDecoration.Checked
        BxCustomForm.UseCustomRendering = SettingsSoftware.CustomWindowDecoration
    End Sub

    ''' <summary>
    ''' Draws light grey separators above the three group labels, inset 5 pixels on each side, e.g.
    ''' from x 5 to x 395 on a 400-pixel panel. The lines sit 8 pixels above BxLabel1 and 6 above
    ''' the other two.
    ''' </summary>
    Private Sub OperatorModePanel_Paint(sender As Object, e As PaintEventArgs) Handles OperatorModePanel.Paint
        Dim startX As Integer = 5
        Dim endX As Integer = OperatorModePanel.Width - 5
        Dim startY As Integer = BxLabel1.Top - 8
        Using pen As New Pen(Color.FromArgb(230, 230, 230))
            e.Graphics.DrawLine(pen, startX, startY, endX, startY)
            startY = BxLabel2.Top - 6
            e.Graphics.DrawLine(pen, startX, startY, endX, startY)
            startY = Label1.Top - 6
            e.Graphics.DrawLine(pen, startX, startY, endX, startY)
        End Using
    End Sub

    ''' <summary>
    ''' Unlike the project box, this applies at once: it marks the change and runs UseSettings,
    ''' which hashes and stores the text.
    ''' </summary>
    Private Sub SoftwarePasswordTextbox_TextChanged(sender As Object, e As EventArgs) Handles SoftwarePasswordTextbox.TextChanged
        If UpdateingSoftwarePassword = False Then
            SoftwarePasswordChanged = True
            UseSettings()
        End If
    End Sub

    ''' <summary>
    ''' These three handlers write straight into Software.Settings with no UpdatingForm check.
    ''' During ShowSettings they only write back the value just read.
    ''' </summary>
    Private Sub SoftwareAutoActivateOpModeOnStartupCheckbox_CheckedChanged(sender As Object, e As EventArgs) Handles SoftwareAutoActivateOpModeOnStartupCheckbox.CheckedChanged
        Software.Settings.ProgExpress.OperatorMode.ActivateOpModeOnStartup = SoftwareAutoActivateOpModeOnStartupCheckbox.Checked
    End Sub

    Private Sub SoftwareLockModeSelectionCheckbox_CheckedChanged(sender As Object, e As EventArgs) Handles SoftwareLockModeSelectionCheckbox.CheckedChanged
        Software.Settings.ProgExpress.OperatorMode.LockModeSelection = SoftwareLockModeSelectionCheckbox.Checked
    End Sub

    Private Sub SoftwareSecureOpModeByPasswordCheckbox_CheckedChanged(sender As Object, e As EventArgs) Handles SoftwareSecureOpModeByPasswordCheckbox.CheckedChanged
        Software.Settings.ProgExpress.OperatorMode.LockByPasswordActiv = SoftwareSecureOpModeByPasswordCheckbox.Checked
    End Sub
#End Region

    Private Sub grpAutoRecognition_Enter(sender As Object, e As EventArgs) Handles grpAutoRecognition.Enter

    End Sub
End Class

'/*\
'/ Holds the operator mode settings saved in the project file.
'\*/
Public Class SettingsProject
    
    ''' <summary>
    ''' These shared fields are what the settings page reads and writes for the project side of
    ''' operator mode.
    ''' </summary>
    Public Shared LockIsActivated As Boolean
    Public Shared LockModeSelection As Boolean
    Public Shared LockByPasswordActiv As Boolean
    Public Shared LockPasswordHash As String
    Public Shared AutoLock As Boolean

    ''' <summary>
    ''' Reads from the same operator mode section of Software.Settings that the software checkboxes
    ''' edit. AutoLock is not loaded here and keeps its current value.
    ''' </summary>
    Public Shared Sub GetFromSettingsProvider()
        LockIsActivated = Software.Settings.ProgExpress.OperatorMode.LockIsActivated
        LockModeSelection = Software.Settings.ProgExpress.OperatorMode.LockModeSelection
        LockByPasswordActiv = Software.Settings.ProgExpress.OperatorMode.LockByPasswordActiv
        LockPasswordHash = Software.Settings.ProgExpress.OperatorMode.LockPasswordHash
    End Sub
End Class

'/*\
'/ Holds the application settings.
'\*/
Public Class SettingsSoftware
    ''' <summary>
    ''' Shared state between the settings provider and the settings page. SendToSettingsProvider and
    ''' GetFromSettingsProvider copy it across.
    ''' </summary>
    Public Shared AutoLoad As AutoLoadOption
    Public Shared AutoLoadProjectPath As String
    Public Shared AutoSaveProject As Boolean
    Public Shared AutomaticSoftwareUpdates As Boolean
    Private Shared myCustomWindowDecoration As Boolean


    Public Shared Property CustomWindowDecoration As Boolean
        Get
            Return myCustomWindowDecoration
        End Get
        Set(value As Boolean)
            myCustomWindowDecoration = value

        End Set
    End Property

    Public Shared LanguageString As String

    ''' <summary>
    ''' Also writes the work directory values, which live in GlobalProgrammerSettings rather than in
    ''' this class.
    ''' </summary>
    Public Shared Sub SendToSettingsProvider()
        Software.Settings.ProgExpress.AutoLoadAndSave.AutoLoadOption = AutoLoad
        Software.Settings.ProgExpress.AutoLoadAndSave.AutoLoadProjectPath = AutoLoadProjectPath
        Software.Settings.ProgExpress.AutoLoadAndSave.AutoSaveProject = AutoSaveProject
        Software.Settings.ProgExpress.Other.WorkDirectoryUsed = GlobalProgrammerSettings.WorkDirectoryUsed
        Software.Settings.ProgExpress.Other.WorkDirectoryPath = GlobalProgrammerSettings.WorkDirectoryPath
        Software.Settings.ProgExpress.Other.AutomaticSoftwareUpdates = AutomaticSoftwareUpdates
        Software.Settings.ProgExpress.CustomWindowDecoration = CustomWindowDecoration
        Software.Settings.ProgExpress.Other.Language = LanguageString
    End Sub

    Public Shared Sub GetFromSettingsProvider()
        AutoLoad = Software.Settings.ProgExpress.AutoLoadAndSave.AutoLoadOption
        AutoLoadProjectPath = Software.Settings.ProgExpress.AutoLoadAndSave.AutoLoadProjectPath
        AutoSaveProject = Software.Settings.ProgExpress.AutoLoadAndSave.AutoSaveProject
        CustomWindowDecoration = Software.Settings.ProgExpress.CustomWindowDecoration
        GlobalProgrammerSettings.WorkDirectoryUsed = Software.Settings.ProgExpress.Other.WorkDirectoryUsed
        GlobalProgrammerSettings.WorkDirectoryPath = Software.Settings.ProgExpress.Other.WorkDirectoryPath
        AutomaticSoftwareUpdates = Software.Settings.ProgExpress.Other.AutomaticSoftwareUpdates
        ' A reporter ID is created once when none is stored: 32 hex digits without hyphens, from
        ' Guid format "N". It is written back into the settings, so later loads reuse it.
        Dim x As String = Software.Settings.ProgExpress.ReporterGUID
        If String.IsNullOrEmpty(x) Then
            x = Guid.NewGuid.ToString("N")
            Software.Settings.ProgExpress.ReporterGUID = x
        End If
        BxReport.ReporterGUID = x

        LanguageString = Software.Settings.ProgExpress.Other.Language
    End Sub
End Class
