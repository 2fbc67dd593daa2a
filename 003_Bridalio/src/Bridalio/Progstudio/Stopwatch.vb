Namespace Bridalio.Progstudio

''' <summary>
''' Counts debugger machine cycles across start and pause. The State setter also keeps the three
''' toolbar buttons in step.
''' </summary>
Public Class Stopwatch

  Private ReadOnly m_owner As BxProgStudio

  Public Event StopwatchStateChanged As EventHandler

  Private m_state As StopwatchState = StopwatchState.Stopped

  Friend _startCycles As Integer

  Friend _accumulatedCycles As Integer

  Public Sub New(ByVal owner As BxProgStudio)

    MyBase.New()

    m_owner = owner

  End Sub

  ''' <summary>
  ''' Zeroes the counters only; the state and the display stay as they are.
  ''' </summary>
  Public Sub Reset()

    _accumulatedCycles = 0

    _startCycles = 0

  End Sub


  Public Property State() As StopwatchState

    Get

      Return m_state

    End Get

    Set(ByVal value As StopwatchState)

      ' Setting the current state again does nothing: no event, no button change, no reset.
      If (m_state <> value) Then

        m_state = value

        ' Synchronizing the button-states
        m_owner.SpeedBtnPauseStopwatch.Checked = m_state = StopwatchState.Pause
        m_owner.SpeedBtnStartStopwatch.Checked = m_state = StopwatchState.Running
        m_owner.SpeedBtnStopStopwatch.Checked = m_state = StopwatchState.Stopped

        ' The event fires before a stop rebases the counters.
        OnStopWatchStateChanged(EventArgs.Empty)

        ' clear Display?
        If (m_state = StopwatchState.Stopped) Then

          ' Stopping takes the current cycle count as the new start, so the next run counts from
          ' zero.
          m_owner.StopwatchControl._startCycles = m_owner.Debugger.MachineCycles

          m_owner.StopwatchControl._accumulatedCycles = 0

          m_owner.SpeedLabelStopwatch.Text = GetDeltaTimeString(0)

        End If

      End If

    End Set

  End Property

  Private Function GetDeltaTimeTicks(ByVal cycleDelta As Integer) As Double

    Return cycleDelta / m_owner.Projectmanager1.Project.GetActiveSystem.Config.CycleFrequency

  End Function

  Private Function GetDeltaTimeString(ByVal cycleDelta As Integer) As String

    Return GetDeltaTimeTicks(cycleDelta).ToString(Global.Bridalio.Localizer.StringProvider.Strings.Stopwatch.DeltaTX)

  End Function

  Public Sub Synchronize()

    If m_state = StopwatchState.Running Then

      Dim cycles As Integer = m_owner.Debugger.MachineCycles

      ' Cycles since the last start plus those from earlier runs. For example, start 1000, now
      ' 1500 and accumulated 200 give 700.
      Dim d_cycles As Integer = cycles - _startCycles + _accumulatedCycles

      If (m_owner.SpeedBtnStopwatchBase.Checked = True) Then

        m_owner.SpeedLabelStopwatch.Text = GetDeltaTimeString(d_cycles)

      Else

        m_owner.SpeedLabelStopwatch.Text = d_cycles.ToString(Global.Bridalio.Localizer.StringProvider.Strings.Stopwatch.CyclesX)

      End If

    End If

  End Sub

  Protected Overridable Sub OnStopWatchStateChanged(ByVal e As EventArgs)

    RaiseEvent StopwatchStateChanged(Me, e)

  End Sub

End Class

End Namespace
