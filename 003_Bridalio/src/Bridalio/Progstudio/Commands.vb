Imports Bridalio.Localizer
Imports Bridalio.Shared

Namespace Bridalio.Progstudio
#Region "Close All Documents"
''' <summary>
''' Closes every document window except the start page.
''' </summary>
Public Class CloseAllDocumentsCommand
    Inherits BxAbstractProgStudioCommand

#Region "Methods"
    Public Overrides Sub Execute()
        Dim documents() As TD.SandDock.DockControl = ProgStudio.SandDockManager1.GetDockControls(TD.SandDock.DockSituation.Document)
        For i As Integer = documents.Length - 1 To 0 Step -1
            If TypeOf documents(i) Is BxStartPageDocument Then
                Continue For 'Dont close
            End If
            documents(i).Close()
        Next
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal ide As BxProgStudio)
        MyBase.New(ide)

        'with the ribon ui we needed this instead of the datachange event, cause
        'the datachange only gets fired if something of the toolitem is changed
        'an not if we click the button itself
        AddHandler ide.CloseAllDocumentsToolbarButton.Activate, AddressOf OnExecute
        ' The context-menu button runs the same command.
        AddHandler ide.CloseAllDocumentsContextMenuButton.Activate, AddressOf OnExecute
    End Sub
#End Region

End Class
#End Region

#Region "Print"
''' <summary>
''' Prints the active source editor titled with its file name. Nothing happens without an active
''' source editor.
''' </summary>
Public Class PrintCommand
    Inherits BxAbstractProgStudioCommand

#Region "Methods"
    Public Overrides Sub Execute()
        Dim ed As BxSourceEditor = ProgStudio.EditorInfo.ActiveSourceEditor
        If ed IsNot Nothing Then
            ' Without an installed printer, the user gets a message instead of a print attempt.
            If Printing.PrinterSettings.InstalledPrinters.Count > 0 Then
                ed.PrintSettings.DocumentTitle = ed.FileName
                ed.Print(True)
            Else
                MsgBox(StringProvider.Strings.Documents.NoPrinterMessage, MsgBoxStyle.Information, My.Application.Info.ProductName)
            End If
        End If
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal ide As BxProgStudio)
        MyBase.New(ide)
        AddHandler ide.BtnPrint.Activate, AddressOf OnExecute
    End Sub
#End Region

End Class
#End Region

#Region "Print Preview"
''' <summary>
''' Preview needs an installed printer too, checked the same way as printing.
''' </summary>
Public Class PrintPreviewCommand
    Inherits BxAbstractProgStudioCommand

#Region "Methods"
    Public Overrides Sub Execute()
        Dim ed As BxSourceEditor = ProgStudio.EditorInfo.ActiveSourceEditor
        If ed IsNot Nothing Then
            If Printing.PrinterSettings.InstalledPrinters.Count > 0 Then
                ed.PrintSettings.DocumentTitle = ed.FileName
                ed.PrintPreview()
            Else
                MsgBox(StringProvider.Strings.Documents.NoPrinterMessage, MsgBoxStyle.Information, My.Application.Info.ProductName)
            End If
        End If
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal ide As BxProgStudio)
        MyBase.New(ide)
        AddHandler ide.BtnPrintPreview.Activate, AddressOf OnExecute
    End Sub
#End Region

End Class
#End Region

#Region "SaveCommand"
''' <summary>
''' Base for save commands. It saves an editor, then refreshes the tooltip of the matching project
''' file node.
''' </summary>
Public MustInherit Class SaveCommandBase
    Inherits BxAbstractProgStudioCommand

#Region "Constructor"
    Public Sub New(ByVal owner As BxProgStudio)
        MyBase.New(owner)
    End Sub
#End Region

#Region "Methods"
    Private Sub OnBevorSave(ByVal e As IEditor)

    End Sub
    Private Sub OnAfterSave(ByVal e As IEditor)
        ' Files outside the project give Nothing and are skipped.
        Dim f As FileNode = ProgStudio.Projectmanager1.FindFileNode(e.FileName)
        If f IsNot Nothing Then
            f.UpdateToolTipInfo()
        End If
    End Sub

    Protected Sub OnFileSave(ByVal editor As IEditor, ByVal filename As String, ByVal fileFormat As HexFileFormat)
        OnBevorSave(editor)
        ' If Save throws, the tooltip update is skipped.
        editor.Save(filename, fileFormat)
        OnAfterSave(editor)
    End Sub
    Protected Sub OnFileSave(ByVal editor As IEditor)
        ' Saves only to a file that already exists. Unnamed or never-written editors are ignored
        ' silently, so they need the filename overload.
        If editor.FileName IsNot Nothing AndAlso IO.File.Exists(editor.FileName) Then
            OnFileSave(editor, editor.FileName)
        End If
    End Sub
    Protected Sub OnFileSave(ByVal editor As IEditor, ByVal filename As String)
        ' Without an explicit format, Ansi is used.
        OnFileSave(editor, filename, HexFileFormat.Binary)
    End Sub

#End Region

End Class

#End Region

End Namespace
