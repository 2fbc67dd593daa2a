Imports Bridalio.Windows.Forms
Imports Bridalio.Shared.CALTAVEX
Imports System.IO
Imports Bridalio.Localizer


Namespace Bridalio.Progstudio

Public Class BxOpenWithDialog
    Inherits Bridalio.Windows.Forms.BxForm

    Private _FilePath As String
    Public Property FilePath() As String
        Get
            Return _FilePath
        End Get
        Set(ByVal value As String)
            _FilePath = value
            Me.Text = StringProvider.Strings.Files.OpenWithWithoutDots + ": " + BxPathUtility.ShortenPath(_FilePath, 50)
        End Set
    End Property

    ''' <summary>
    ''' Nothing when the dialog has no owner or the owner is not a BxProgStudio.
    ''' </summary>
    Private ReadOnly Property ownerFrame() As BxProgStudio
        Get
            Return TryCast(Owner, BxProgStudio)
        End Get
    End Property

    Private Sub CancelBxButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBxButton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SetDefaults()
        Dim MainFrm As BxProgStudio = ownerFrame

        If Not MainFrm Is Nothing AndAlso Not String.IsNullOrEmpty(_FilePath) Then
            If System.IO.File.Exists(_FilePath) Then
                ListBox1.SelectedIndex = 0
            End If
        End If
    End Sub

    Public Sub New()

        ' Dieser Aufruf ist für den Designe
        ' remacher erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        ListBox1.BeginUpdate()
        ' Item order matters: the selected index goes unchanged to CreateDocument as the editor
        ' choice.
        ListBox1.Items.Add(StringProvider.Strings.Common.Automatic)
        ListBox1.Items.Add(StringProvider.Strings.SourceEditor.SourceEditor)
        ListBox1.Items.Add(StringProvider.Strings.HexEditor.Hex_Editor)
        ListBox1.Items.Add(StringProvider.Strings.Documents.RichtextEditor)
        ListBox1.EndUpdate()

    End Sub

    ''' <summary>
    ''' Defaults are set here, not in New, since FilePath and Owner are only assigned after
    ''' construction.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        SetDefaults()
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ' Index 0 (Automatic) never enables OK; the file must also still exist on disk.
        Me.OkBxButton.Enabled = Not String.IsNullOrEmpty(_FilePath) AndAlso File.Exists(_FilePath) AndAlso ListBox1.SelectedIndex > 0
    End Sub

    Private Sub OkBxButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkBxButton.Click
        Dim MainFrm As BxProgStudio = ownerFrame

        ' Without a main window nothing opens, yet the dialog still returns OK.
        If Not MainFrm Is Nothing Then
            MainFrm.Projectmanager1.DocumentFactory.CreateDocument(Me._FilePath, ListBox1.SelectedIndex).Open(TD.SandDock.WindowOpenMethod.OnScreenActivate)
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class

End Namespace
