Namespace Bridalio.Progstudio
''' <summary>
''' Shows the external tools dialog without blocking the main window. One dialog is kept and reused
''' until it is disposed.
''' </summary>
Public Class ExternalToolsCommand : Inherits BxAbstractProgStudioCommand
#Region "Member"

    Private Shared m_instance As ExternalToolsCommand

    Dim m_pExternalToolsDlg As BxExternalToolsDialog


#End Region

#Region "Construction"

    Public Shared Function GetInstance(ByVal ps As BxProgStudio) As ExternalToolsCommand
        If m_instance Is Nothing Then
            m_instance = New ExternalToolsCommand(ps)
        End If
        Return m_instance
    End Function

    Public Overrides Sub Execute()
        Dim ps As BxProgStudio = ProgStudio

        ' Closing a modeless form disposes it, so a fresh dialog is made then. Owner keeps it
        ' above the main window.
        If m_pExternalToolsDlg Is Nothing OrElse m_pExternalToolsDlg.IsDisposed Then
            m_pExternalToolsDlg = New BxExternalToolsDialog(ProgStudio)
            m_pExternalToolsDlg.Owner = ProgStudio
            ' The list the dialog stored (OK or Apply) becomes the menu's tool entries.
            AddHandler m_pExternalToolsDlg.FormClosed, AddressOf OnDialogClosed
        End If


        If Not m_pExternalToolsDlg.Visible Then
            ' Centres on the main window. Example: main X 100, width 1000, dialog width 400 gives
            ' x = 100 + 500 - 200 = 400.
            Dim x As Integer = ps.Location.X + (ps.Width \ 2) - (m_pExternalToolsDlg.Width \ 2)
            Dim y As Integer = ps.Location.Y + (ps.Height \ 2) - (m_pExternalToolsDlg.Height \ 2)

            ' The list is refreshed only when the dialog is shown anew, not when an already
            ' visible one is activated.
            m_pExternalToolsDlg.UpdateEntryList()
            m_pExternalToolsDlg.Location = New Point(x, y)
            m_pExternalToolsDlg.Show()

        Else
            m_pExternalToolsDlg.Activate()
        End If
    End Sub

    Private Sub New(ByVal owner As BxProgStudio)
        MyBase.New(owner)

        AddHandler ProgStudio.ExternalToolsButton1.Activate, AddressOf OnExecute
        UpdateToolMenuItems()
    End Sub
#End Region

#Region "Tool entries"

    ''' <summary>The configured tools' entries in the Extras menu.</summary>
    Private ReadOnly m_toolItems As New List(Of ToolLauncher.ExternalToolMenuItem)

    Private Sub OnDialogClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        UpdateToolMenuItems()
    End Sub

    ''' <summary>
    ''' Puts one entry per configured tool into the Extras menu, after the external tools entry,
    ''' in the order of the settings; the entries made before are replaced.
    ''' </summary>
    Friend Sub UpdateToolMenuItems()
        Dim menu As TD.SandBar.ToolbarItemCollection = ProgStudio.ExtraMenu.Items
        For Each item As ToolLauncher.ExternalToolMenuItem In m_toolItems
            menu.Remove(item)
        Next
        m_toolItems.Clear()
        Dim index As Integer = menu.IndexOf(ProgStudio.ExternalToolsButton1) + 1
        For Each entry As String In Bridalio.Software.Settings.ProgStudio.ExternalTools
            ' A stored list of one empty string means no tools, as in the dialog.
            If entry.Length = 0 Then Continue For
            Dim item As New ToolLauncher.ExternalToolMenuItem(ProgStudio, entry)
            menu.Insert(index, item)
            index += 1
            m_toolItems.Add(item)
        Next
    End Sub

#End Region

End Class
End Namespace
