Imports System.Windows.Forms
Imports Microsoft.VisualBasic

Namespace Bridalio.[Shared].Drawing
''' <summary>
''' Changes a form's Opacity over time using a Windows Forms timer, which ticks on the UI thread.
''' </summary>
Public Class FormEffects
    Private Shared FadeDetailList As ArrayList = New ArrayList()

    Private Class FadeDetails
        Private Const mStepTime As Integer = 20
        Private mForm As Form
        Private mStartFadeTime As DateTime
        Private mDelayRuns As Boolean
        Private mDelayTimeMilliseconds As Integer
        Private mStartOpacity As Double
        Private mEndOpacity As Double
        Private mOpacity As Double
        Private mFadeTimeMilliseconds As Integer
        Private WithEvents mTimer As Timer = New Timer()


        Public ReadOnly Property Form As Form
            Get
                Return mForm
            End Get
        End Property

        ''' <summary>
        ''' Calling this again on the same instance restarts from StartOpacity with the new timings.
        ''' </summary>
        Friend Sub Fade(ByVal Form As Form, ByVal DelayTimeMilliseconds As Integer, ByVal StartOpacity As Double, ByVal EndOpacity As Double, ByVal FadeTimeMilliseconds As Integer)
            mForm = Form
            mDelayTimeMilliseconds = DelayTimeMilliseconds
            mStartOpacity = StartOpacity
            mOpacity = StartOpacity
            mEndOpacity = EndOpacity
            mFadeTimeMilliseconds = FadeTimeMilliseconds

            ' With a delay, the first tick only ends the delay and switches the interval to 20 ms.
            ' Without a delay, fading starts at once.
            If mDelayTimeMilliseconds > 0 Then
                mTimer.Interval = mDelayTimeMilliseconds
                mDelayRuns = True
            Else
                DelayTimeEnd()
            End If

            mTimer.Enabled = True
        End Sub

        Private Sub DelayTimeEnd()
            mTimer.Interval = mStepTime
            mStartFadeTime = Now()
            mDelayRuns = False

            ' On the Win32Windows platform there is no animation. Fading in sets full opacity, and
            ' fading out sets 0 and hides the form.
            Select Case mOsInfo.Platform

                Case PlatformID.Win32Windows

                    If mEndOpacity > mStartOpacity Then
                        mForm.Opacity = 1.0
                        mForm.Refresh()
                        Finished()
                    Else
                        mForm.Opacity = 0
                        mForm.Hide()
                        Finished()
                    End If
            End Select
        End Sub

        Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
            If mDelayRuns Then
                DelayTimeEnd()
                Return
            End If
            ' Fraction of the fade time elapsed. Example: 0 to 1 over 500 ms with 250 ms elapsed
            ' gives opacity 0.5.
            Dim pctComplete As Double = Now().Subtract(mStartFadeTime).TotalMilliseconds / mFadeTimeMilliseconds
            If pctComplete > 1.0 Then pctComplete = 1.0
            mOpacity = mStartOpacity + (pctComplete * (mEndOpacity - mStartOpacity))

            ' Clamping keeps Opacity within 0..1. The clamped value is still assigned after
            ' Finished stops the timer.
            If mOpacity < 0.0 Then
                mOpacity = 0.0
                Finished()
            ElseIf mOpacity > 1.0 Then
                mOpacity = 1.0
                Finished()
            ElseIf pctComplete >= 1.0 Then
                Finished()
            End If

            mForm.Opacity = mOpacity
        End Sub

        ''' <summary>
        ''' The sender is the FadeDetails, not the form.
        ''' </summary>
        Event FadeFinished(ByVal sender As Object)

        Private Sub Finished()
            mTimer.Enabled = False
            RaiseEvent FadeFinished(Me)
        End Sub

    End Class

    ''' <summary>
    ''' Read once at type load, and read again on every Fade call.
    ''' </summary>
    Private Shared mOsInfo As OperatingSystem = Global.System.Environment.OSVersion

    Shared Sub Fade(ByVal Form As Form, ByVal DelayTimeMilliseconds As Integer, ByVal StartOpacity As Double, ByVal EndOpacity As Double, ByVal FadeTimeMilliseconds As Integer)
        mOsInfo = Global.System.Environment.OSVersion

        ' A form already listed is faded again by its existing FadeDetails instead of a new one.
        For Each mFadeDetails As FadeDetails In FadeDetailList

            If mFadeDetails.Form.Handle = Form.Handle Then

                mFadeDetails.Fade(Form, DelayTimeMilliseconds, StartOpacity, EndOpacity, FadeTimeMilliseconds)
                Return
            End If
        Next

        Dim fd1 As FadeDetails = New FadeDetails()
        FadeDetailList.Add(fd1)
        AddHandler fd1.FadeFinished, AddressOf FadeDetails_FadeFinished
        fd1.Fade(Form, DelayTimeMilliseconds, StartOpacity, EndOpacity, FadeTimeMilliseconds)
    End Sub

    Private Shared Sub FadeDetails_FadeFinished(ByVal sender As Object)
        FadeDetailList.Remove(sender)
    End Sub

End Class
End Namespace
