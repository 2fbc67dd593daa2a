Namespace Bridalio.Progstudio
Public Class DebuggerOptions
    Implements IOptionsPage

    Public Sub InitializeOptions() Implements IOptionsPage.InitializeOptions
        With Software.Settings.ProgStudio.Debugger
            ' The control only accepts 20 to 10000 ms, so a stored interval outside that range
            ' makes this assignment throw rather than clamp.
            Me.DebuggerIntervalInput.Value = CDec(.RefreshInterval)
            Me.UpdateMonitorCheck.Checked = .UpdateMonitor
            Me.EditAndContinueCheck.Checked = .EditAndContinue
            Me.UpdateEditorCheck.Checked = .UpdateEditor
            Me.UpdateRamCheck.Checked = .UpdateRAMWindow
            Me.UpdateWatchlistsCheck.Checked = .UpdateWatchlists
            Me.UpdateXRamCheck.Checked = .UpdateXRAM
            Me.ShowLeadingZerosCheck.Checked = .ShowLeadingZeros
        End With
    End Sub

    ''' <summary>
    ''' Writes back the same eight settings that InitializeOptions loads, one per control.
    ''' </summary>
    Public Sub ApplyChangedOptions() Implements IOptionsPage.ApplyChangedOptions
        With Software.Settings.ProgStudio.Debugger
            ' The value stays within the control's 20 to 10000 limits, and Convert.ToInt32 rounds
            ' any fraction to the nearest whole millisecond.
            .RefreshInterval = System.Convert.ToInt32(Me.DebuggerIntervalInput.Value)
            .UpdateMonitor = Me.UpdateMonitorCheck.Checked
            .EditAndContinue = Me.EditAndContinueCheck.Checked
            .UpdateEditor = Me.UpdateEditorCheck.Checked
            .UpdateRAMWindow = Me.UpdateRamCheck.Checked
            .UpdateWatchlists = Me.UpdateWatchlistsCheck.Checked
            .UpdateXRAM = Me.UpdateXRamCheck.Checked
            .ShowLeadingZeros = Me.ShowLeadingZerosCheck.Checked
        End With
    End Sub

End Class
End Namespace
