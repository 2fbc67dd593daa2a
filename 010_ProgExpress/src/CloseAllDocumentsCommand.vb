Imports Bridalio.Shared.Logging

Public Class CloseAllDocumentsCommand
    Inherits RemoteCommand

#Region "Constructors"

    Public Sub New()
    End Sub

#End Region

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        BxLog.Trace("Execute Remote Command 'CloseAllDocuments'")
        ' Closes every open hex editor document, not only the active one.
        context.HexEditorCloseAllDocuments()
    End Sub
End Class
