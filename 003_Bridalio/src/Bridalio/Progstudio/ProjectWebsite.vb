Imports Bridalio.Localizer

Namespace Bridalio.Progstudio
Public Class ProjectWebsite
    Inherits BxAbstractProgStudioCommand

#Region "Methods"
    ''' <summary>
    ''' Any failure to start the URL handler is swallowed. The command then does nothing.
    ''' </summary>
    Public Overrides Sub Execute()
        Try
            Diagnostics.Process.Start(StringProvider.Strings.Software.ProgStudio.ProjectURL)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Each instance adds another Activate handler, so only one should be created.
    ''' </summary>
    Public Sub New(ByVal owner As BxProgStudio)
        MyBase.New(owner)
        AddHandler ProgStudio.ProjectWebsiteMenuButton.Activate, AddressOf OnExecute
    End Sub
#End Region

End Class
End Namespace
