Imports Bridalio.Progstudio

Namespace Bridalio.Progstudio
''' <summary>
''' Try-cast helpers: each sets target and returns True on success, so a caller can test and assign
''' in one If.
''' </summary>
Public Class EasyCast
    Public Shared Function ToTabbedDocument(ByRef target As TD.SandDock.TabbedDocument, ByVal source As Object) As Boolean
        target = TryCast(source, TD.SandDock.TabbedDocument)
        Return (Not target Is Nothing)
    End Function
    Public Shared Function ToEditor(ByRef target As Bridalio.Shared.IEditor, ByVal source As Object) As Boolean
        target = TryCast(source, Bridalio.Shared.IEditor)
        Return (Not target Is Nothing)
    End Function

    ''' <summary>
    ''' The editor is taken from the tabbed document's first child control. target is ByRef and left
    ''' untouched when the cast or child lookup fails, so the result also reflects its incoming
    ''' value.
    ''' </summary>
    Public Shared Function ToEditor(ByRef target As Bridalio.Shared.IEditor, ByVal source As TD.SandDock.DockControl) As Boolean
        Dim tdi As TD.SandDock.TabbedDocument
        If ToTabbedDocument(tdi, source) Then
            If tdi.Controls.Count > 0 Then
                target = TryCast(tdi.Controls(0), Bridalio.Shared.IEditor)
            End If
        End If
        Return (Not target Is Nothing)
    End Function

    Public Shared Function ToSourceEditor(ByRef target As BxSourceEditor, ByVal source As TD.SandDock.DockControl) As Boolean
        Dim tdi As TD.SandDock.TabbedDocument
        If ToTabbedDocument(tdi, source) Then
            If tdi.Controls.Count > 0 Then
                target = TryCast(tdi.Controls(0), BxSourceEditor)
            End If
        End If
        Return (Not target Is Nothing)
    End Function

    Public Shared Function ToFileNode(ByRef target As Bridalio.Progstudio.FileNode, ByVal source As Object) As Boolean
        target = TryCast(source, Bridalio.Progstudio.FileNode)
        Return (Not target Is Nothing)
    End Function
End Class
End Namespace
