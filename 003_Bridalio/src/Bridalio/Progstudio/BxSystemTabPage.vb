Option Explicit On

Imports Bridalio.Hardware
Imports System.ComponentModel
Namespace Bridalio.Progstudio
Public Class BxSystemTabPage
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie eine beliebige Initialisierung nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Private ppSystem As Systemnode
    Public Property TheSystem() As Systemnode
        Get
            Return ppSystem
        End Get
        Set(ByVal value As Systemnode)
            ' Reassigning the same node does not reload the textbox, so unsaved edits stay.
            If Not value Is ppSystem Then
                ppSystem = value
                SystemChanged()
            End If
        End Set
    End Property

    Private Sub SystemChanged()
        If Not TheSystem Is Nothing Then
            SystemNameTextbox.Text = TheSystem.Text
        Else
            SystemNameTextbox.Text = String.Empty
        End If
    End Sub

    Private Sub SystemNameTextbox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SystemNameTextbox.Validating
        ' Cancelling keeps focus in the textbox until a name is entered.
        If SystemNameTextbox.Text.Length = 0 Then
            MsgBox("The system name must not be empty.", MsgBoxStyle.Critical)
            e.Cancel = True
        ElseIf Not TheSystem Is Nothing AndAlso TheSystem.Text <> SystemNameTextbox.Text Then
            TheSystem.Text = SystemNameTextbox.Text
        End If
    End Sub

End Class
End Namespace
