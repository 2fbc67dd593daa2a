Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Localizer

Namespace Bridalio.Progstudio

#Region "New System control"

Public Class BxSystem

    Implements ILanguageObserver

#Region "Events"

    'Class declarations
    Public Event UseProjectNameChanged As EventHandler

    Public Event IsCSystemChanged As EventHandler

    Public Property SystemName() As String
        Get
            Return SystemNameTextbox.Text
        End Get
        Set(ByVal value As String)
            SystemNameTextbox.Text = value
        End Set
    End Property

    Public ReadOnly Property IsCSystem() As Boolean
        Get
            ' The ASM button starts checked, and Panel1 with the language buttons is shown only in
            ' GodMode, so otherwise this stays False.
            Return AssemblerCheckbox.Checked = False
        End Get
    End Property

    ' Kept apart from the checkbox's Visible, which reads False while the parent form is not shown.
    Private _showUseProjectNameCheckbox As Boolean = True

    <System.ComponentModel.DefaultValueAttribute(True)> _
    Public Property ShowUseProjectNameCheckbox() As Boolean
        Get
            Return _showUseProjectNameCheckbox
        End Get
        Set(ByVal value As Boolean)
            ' Returning early when the setting already matches leaves Checked alone. Checked is set
            ' first, so its CheckedChanged handler runs: hiding the checkbox unchecks it and
            ' brings the name textbox back.
            If _showUseProjectNameCheckbox = value Then Return

            _showUseProjectNameCheckbox = value
            UseProjectNameCheckbox.Checked = value
            UseProjectNameCheckbox.Visible = value
        End Set
    End Property

    Private SrcAdr As Integer() = {65536, 32768, &H5000, &H4800, &H3000, &H2000, &H1000, &H800, &H400}
    Private XTLFrequencies As Integer() = {12, 6, 4, 3, 2, 1}

    Public ReadOnly Property FrequencyDivider() As Integer
        Get
            Return BxmcS51SpeedSelectionControl1.FrequencyDivider
        End Get
    End Property

    Friend ReadOnly Property MemorySize() As Integer
        Get
            Return CInt(BxmcS51MemorySizeSelectionControl1.MemorySize)
        End Get
    End Property

    Public ReadOnly Property Frequency() As Double
        Get
            Return BxmcS51SpeedSelectionControl1.Frequency
        End Get
    End Property

    Public ReadOnly Property MicrocontrollerIncludePath As String
        Get
            Return BxChipSelection1.SelectedChip.IncludeFile
        End Get
    End Property

#End Region

#Region "Implementation"

    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged

    End Sub

    Public ReadOnly Property IsValid() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub New()

        InitializeComponent()
        Panel1.Visible = Software.Settings.ProgStudio.Environment.GodMode
        StringProvider.AddLanguageObserver(Me)

    End Sub

    Private Sub UseProjectNameCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UseProjectNameCheckbox.CheckedChanged
        SystemNameTextbox.Enabled = Not UseProjectNameCheckbox.Checked
        SystemNameTextbox.Visible = Not UseProjectNameCheckbox.Checked


        If UseProjectNameCheckbox.Checked Then
            Controls1Panel.Location = New System.Drawing.Point(Controls1Panel.Location.X, UseProjectNameCheckbox.Bottom + 8)
        Else
            ' With the textbox at y 22 and 20 high, its Bottom is 42, so the panel moves to y 56.
            Controls1Panel.Location = New System.Drawing.Point(Controls1Panel.Location.X, SystemNameTextbox.Bottom + 14)
        End If

        ' The control's height always ends at the panel's bottom edge, shrinking or growing with
        ' the branch above.
        Me.Height = Controls1Panel.Bottom

        RaiseEvent UseProjectNameChanged(Me, EventArgs.Empty)

    End Sub

    Private Sub SystemNameTextbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SystemNameTextbox.TextChanged
        ' The check trims, but SystemName returns the untrimmed text. The error is only shown;
        ' nothing blocks the input.
        If BXPathUtility.IsValidFilename(SystemNameTextbox.Text.Trim) = False Then
            ErrorProvider1.SetError(SystemNameTextbox, StringProvider.Strings.Files.Messages.InvalidFilenamePleaseCorrectAndRetry)
        Else
            ErrorProvider1.SetError(SystemNameTextbox, String.Empty)
        End If

    End Sub

    Private Sub AssemblerCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AssemblerCheckbox.CheckedChanged

        ' Fires on both check and uncheck, so switching to the C button raises it too.
        RaiseEvent IsCSystemChanged(Me, e)

    End Sub

#End Region

End Class

#End Region

End Namespace
