Imports Bridalio.Windows.Forms
Imports Bridalio
Imports Bridalio.Software

Namespace Bridalio.Progstudio
Public Class DisassemblerOptions
    Implements Software.IOptionsPage

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub


    ''' <summary>
    ''' Cancel leaves the text box unchanged.
    ''' </summary>
    Private Sub Browse(ByVal filter As String, ByVal targetTextBox As TextBox)

        Using fd = New OpenFileDialog()
            fd.Filter = filter

            If fd.ShowDialog = DialogResult.OK Then
                targetTextBox.Text = fd.FileName
            End If
        End Using
    End Sub

#Region "IOptionsPage Member"

    Public Sub ApplyChangedOptions() Implements Software.IOptionsPage.ApplyChangedOptions

        ' Stored as typed, an empty box included.
        Settings.ProgStudio.Disassembler.PathToD52 = PathToD52TextBox.Text
    End Sub

    Public Sub InitializeOptions() Implements Software.IOptionsPage.InitializeOptions
        PathToD52TextBox.Text = Settings.ProgStudio.Disassembler.PathToD52
    End Sub

#End Region

    Private Sub BrowseForD52Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BrowseForD52Button.Click

        ' The first filter shows only files named d52.exe; the second lets any file be picked.
        Browse("d52.exe (d52.exe)|d52.exe|All Files (*.*)|*.*", PathToD52TextBox)
    End Sub

    Private Sub DownloadD52LinkLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles DownloadD52LinkLabel.LinkClicked
        ' The address is repeated from the label text; change both together.
        Process.Start("http://www.8052.com/tech02.phtml")
    End Sub
End Class
End Namespace
