Imports Bridalio.Progstudio

Namespace Bridalio.Progstudio

    ''' <summary>Opens the help: the project wiki as a document (Help menu, start page, tools dialog).</summary>
    Public Class OpenHelpCommand
        Inherits BxAbstractProgStudioCommand

        Private Shared _instance As OpenHelpCommand

        ''' <summary>The ide argument is used only on the first call.</summary>
        Public Shared Function GetInstance(ByVal ide As BxProgStudio) As OpenHelpCommand
            If _instance Is Nothing Then _instance = New OpenHelpCommand(ide)
            Return _instance
        End Function

        Private Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.BtnContent.Activate, AddressOf OnExecute
        End Sub

        Public Overrides Sub Execute()
            WikiDocument.GetWikiViewer(ProgStudio).Open(TD.SandDock.WindowOpenMethod.OnScreenActivate)
        End Sub
    End Class

    ''' <summary>Shows the About dialog with the version and the licence state.</summary>
    Public Class OpenAboutBoxCommand
        Inherits BxAbstractProgStudioCommand

        Private Shared _instance As OpenAboutBoxCommand

        Public Shared Function GetCommand(ByVal ide As BxProgStudio) As OpenAboutBoxCommand
            If _instance Is Nothing Then _instance = New OpenAboutBoxCommand(ide)
            Return _instance
        End Function

        Private Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.BtnAbout.Activate, AddressOf OnExecute
        End Sub

        Public Overrides Sub Execute()
            Using dialog As New AboutDialog()
                dialog.ShowDialog(ProgStudio)
            End Using
        End Sub
    End Class

    ''' <summary>Opens a mail to the support in the mail program.</summary>
    Public Class SendEmailToSupportCommand
        Inherits BxAbstractProgStudioCommand

        Private Shared _instance As SendEmailToSupportCommand

        Public Shared Function GetCommand(ByVal ide As BxProgStudio) As SendEmailToSupportCommand
            If _instance Is Nothing Then _instance = New SendEmailToSupportCommand(ide)
            Return _instance
        End Function

        Private Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.BtnSupport.Activate, AddressOf OnExecute
        End Sub

        Public Overrides Sub Execute()
            Try
                Process.Start("mailto:supportserver@bridalio.com")
            Catch ex As System.ComponentModel.Win32Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, My.Application.Info.ProductName)
            End Try
        End Sub
    End Class

End Namespace

Namespace UpdateChecks

    ''' <summary>Starts the updater (Help menu).</summary>
    Friend Class LookForUpdatesCommand
        Inherits BxAbstractProgStudioCommand

        Private Shared _instance As LookForUpdatesCommand

        Public Shared Function GetCommand(ByVal ide As BxProgStudio) As LookForUpdatesCommand
            If _instance Is Nothing Then _instance = New LookForUpdatesCommand(ide)
            Return _instance
        End Function

        Private Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.UpdateMenuButton.Activate, AddressOf OnExecute
        End Sub

        Public Overrides Sub Execute()
            ProgStudio.LaunchUpdateCheck(False)
        End Sub
    End Class

End Namespace

Namespace AstViewCommands

    ''' <summary>Shows the syntax tree of the active C document in the AST view when the active document changes.</summary>
    Friend Class AstViewUpdateCommand
        Inherits BxAbstractProgStudioCommand

        Private Shared _instance As AstViewUpdateCommand

        Public Shared Function GetInstance(ByVal ide As BxProgStudio) As AstViewUpdateCommand
            If _instance Is Nothing Then _instance = New AstViewUpdateCommand(ide)
            Return _instance
        End Function

        Private Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.SandDockManager1.ActiveTabbedDocumentChanged, AddressOf OnExecute
        End Sub

        Public Overrides Sub Execute()
            Dim editor As BxSourceEditor = ProgStudio.EditorInfo.ActiveSourceEditor
            If editor IsNot Nothing AndAlso editor.FileName IsNot Nothing Then
                ProgStudio.BxASTView1.UpdateContent(editor.FileName, editor.Text)
            End If
        End Sub
    End Class

End Namespace
