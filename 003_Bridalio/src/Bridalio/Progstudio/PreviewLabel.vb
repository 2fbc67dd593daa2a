Imports System.Drawing
Imports Bridalio.Windows.Forms

Namespace Bridalio.Progstudio


    Public Class PreviewLabel
        Inherits BxLabel

        ' Vordergrund- und Hintergrundfarben der deaktivierten Formularelemente
        Dim myBackColor As Color
        Dim myForeColor As Color

        ''' <summary>
        ''' Saves the current colours before greying out so that re-enabling restores them. Without
        ''' a parent the colours are saved but left unchanged.
        ''' </summary>
        Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
            If Me.Enabled = False Then
                myBackColor = Me.BackColor
                myForeColor = Me.ForeColor

                If Not Me.Parent Is Nothing Then
                    Me.BackColor = Me.Parent.BackColor
                    Me.ForeColor = SystemColors.GrayText
                End If
            Else
                Me.BackColor = myBackColor
                Me.ForeColor = myForeColor
            End If
            MyBase.OnEnabledChanged(e)
        End Sub

        ''' <summary>
        ''' While disabled, the base handler is skipped, so no change event is raised. The same
        ''' applies to ForeColor and Font below.
        ''' </summary>
        Protected Overrides Sub OnBackColorChanged(ByVal e As System.EventArgs)
            If (Me.Enabled = True) Then
                MyBase.OnBackColorChanged(e)
            End If
        End Sub

        Protected Overrides Sub OnForeColorChanged(ByVal e As System.EventArgs)
            If (Me.Enabled = True) Then
                MyBase.OnForeColorChanged(e)
            End If
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
            If (Me.Enabled = True) Then
                MyBase.OnFontChanged(e)
            End If
        End Sub

    End Class

End Namespace
