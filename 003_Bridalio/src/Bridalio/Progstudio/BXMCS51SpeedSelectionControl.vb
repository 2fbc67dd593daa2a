Imports Bridalio.Hardware
Imports Bridalio.Localizer

Namespace Bridalio.Progstudio
Public Class BXMCS51SpeedSelectionControl : Inherits UserControl
    Implements ILanguageObserver

    Private frequencyDividers As Integer()

    Public Sub New()
        InitializeComponent()

        ' The combo items are built in this array's order, so SelectedIndex indexes it directly.
        frequencyDividers = [Enum].GetValues(GetType(BXMCS51FrequencyDivider))
        CreateFrequencyDividerComboBoxItems()
        ' Setting the index raises SelectedIndexChanged, which sets the first tooltip.
        FrequencyDividerComboBox.SelectedIndex = 0
    End Sub


    Private Sub OnClockSpeedOrFrequencyDividerValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown1.ValueChanged, FrequencyDividerComboBox.SelectedIndexChanged
        If (frequencyDividers Is Nothing) Then Return

        'ValueChanged event is sometimes raised before initialization - check if available
        Dim frequency As Double = Me.NumericUpDown1.Value
        Dim currentFrequencyDivider As Integer = frequencyDividers(FrequencyDividerComboBox.SelectedIndex)

        ' Frequency is in MHz, so this is millions of instructions per second; 24 MHz with divider
        ' 12 gives 2.
        Dim ips As Double = frequency / currentFrequencyDivider
        Dim toolTipFormat As String
        Dim toolTipValue As Double

        ' The unit steps down by factors of 1000 to keep the shown number readable; 0.5 becomes
        ' 500 KIPS.
        If (ips > 0.9999999) Then
            toolTipFormat = StringProvider.Strings.Microcontroller.SpeedSummaryFormatMIPS
            toolTipValue = ips
        ElseIf (ips > 0.00099) Then
            toolTipFormat = StringProvider.Strings.Microcontroller.SpeedSummaryFormatKIPS
            toolTipValue = ips * 1000
        Else
            toolTipFormat = StringProvider.Strings.Microcontroller.SpeedSummaryFormatIPS
            toolTipValue = ips * 1000 * 1000
        End If
        Me.ToolTip1.SetToolTip(Me.NumericUpDown1, String.Format(toolTipFormat, toolTipValue))
    End Sub

    Private Sub OnKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumericUpDown1.KeyUp
        If e.KeyCode = Keys.Enter Then
            Me.OnClockSpeedOrFrequencyDividerValueChanged(Me, e)
        End If
    End Sub

    Private Sub CreateFrequencyDividerComboBoxItems()

        ' The localized label becomes part of the format string, so it must not contain braces.
        Dim format As String = StringProvider.Strings.Microcontroller.FrequencyDivider & " (1:{0})"

        ' Clearing the items drops the selection; it is restored afterwards so relabelling keeps
        ' the chosen divider.
        Dim currentItemIndex As Integer = FrequencyDividerComboBox.SelectedIndex

        FrequencyDividerComboBox.BeginUpdate()
        FrequencyDividerComboBox.Items.Clear()

        For Each value As Integer In frequencyDividers
            FrequencyDividerComboBox.Items.Add(String.Format(format, value))
        Next

        FrequencyDividerComboBox.SelectedIndex = currentItemIndex
        FrequencyDividerComboBox.EndUpdate()

    End Sub

    Public ReadOnly Property FrequencyDivider() As Integer
        Get
            Return Me.frequencyDividers(Me.FrequencyDividerComboBox.SelectedIndex)
        End Get
    End Property

    Public ReadOnly Property Frequency() As Double
        Get
            Return Me.NumericUpDown1.Value
        End Get
    End Property

    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        If (frequencyDividers Is Nothing) Then Return

        CreateFrequencyDividerComboBoxItems()
    End Sub

End Class
End Namespace
