Option Explicit On
Option Strict On
Namespace Bridalio.Progstudio

Public Class BxStartPageDocument : Inherits TD.SandDock.TabbedDocument
   Private m_StartPageControl As BxProgStudioStartpage
   Public ReadOnly Property StartPageControl() As BxProgStudioStartpage
      Get
         Return m_StartPageControl
      End Get
   End Property

   Public Sub New(ByVal manager As TD.SandDock.SandDockManager)
      Me.Manager = manager
      ' Closing the tab only hides it, so this document and its start page control stay alive and
      ' can be shown again.
      Me.CloseAction = TD.SandDock.DockControlCloseAction.HideOnly
      m_StartPageControl = New BxProgStudioStartpage
      m_StartPageControl.Dock = DockStyle.Fill
      Controls.Add(m_StartPageControl)
      TabText = "StartPage"
      TabImage = My.Resources.Startseite
   End Sub
End Class
End Namespace
