Imports System.Windows.Forms
Imports Bridalio.Shared.Drawing
Imports Xunit

Public Class FormEffectsTests

    Private Shared Sub Pump(milliseconds As Integer)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        While Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
    End Sub

    ''' <summary>
    ''' A fade ends at the opacity asked for, also between 0 and 1, and a second fade of the same
    ''' form, started while the first runs, takes it over and ends at its own value.
    ''' </summary>
    <Fact>
    Public Sub AFadeEndsAtItsOpacityAndASecondFadeTakesOver()
        Using form As New Form() With {.ShowInTaskbar = False}
            form.Show()

            FormEffects.Fade(form, 0, 0.0, 0.5, 60)
            Pump(600)
            Assert.Equal(0.5, form.Opacity, 3)

            FormEffects.Fade(form, 0, 0.5, 1.0, 400)
            FormEffects.Fade(form, 0, 1.0, 0.25, 60)
            Pump(900)
            Assert.Equal(0.25, form.Opacity, 3)
        End Using
    End Sub

End Class
