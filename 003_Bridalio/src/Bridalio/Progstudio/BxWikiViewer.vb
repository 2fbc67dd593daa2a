Option Explicit On
Option Strict On

Namespace Bridalio.Progstudio
Public Class BxWikiViewer
   Private Const WIKI_PAGE As String = "http://www.vendor.example/prog-studio"

   Private Sub GotoProjectHomeButton_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles GotoProjectHomeButton.Activate
      WebBrowser1.Navigate("http://www.vendor.example/prog-studio")
   End Sub

   Private Sub BxSandbarButtonItem1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles BxSandbarButtonItem1.Activate
      ' Completely reloads the page without using cached copies.
      WebBrowser1.Refresh(WebBrowserRefreshOption.Completely)
   End Sub
End Class

''' <summary>
''' Dokumentenfenster für das Wiki
''' </summary>
Public Class WikiDocument : Inherits TD.SandDock.TabbedDocument
   Private Shared wikiViewer As WikiDocument
   Private m_wikiViewer As BxWikiViewer
   Private _owner As BxProgStudio

   ''' <summary>
   ''' Returns one shared document; after the first call the ide argument is ignored and the same
   ''' instance comes back.
   ''' </summary>
   Public Shared Function GetWikiViewer(ByVal ide As BxProgStudio) As WikiDocument
      If (Not wikiViewer Is Nothing) Then
         Return wikiViewer
      End If

      wikiViewer = New WikiDocument(ide)
      Return wikiViewer
   End Function

   Private Sub New(ByVal owner As BxProgStudio)
      _owner = owner
      Manager = _owner.SandDockManager1
      m_wikiViewer = New BxWikiViewer
      m_wikiViewer.Dock = DockStyle.Fill

      ' Uses the main window's toolbar renderer so the wiki toolbar matches the IDE's look.
      m_wikiViewer.ToolBar1.Renderer = _owner.SandBarManager1.Renderer
      TabImage = My.Resources.home_16x16
      Controls.Add(m_wikiViewer)
      TabText = "Projekt-Wiki"
   End Sub

End Class
End Namespace
