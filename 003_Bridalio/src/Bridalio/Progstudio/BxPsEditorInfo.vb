Imports Bridalio.Shared
Imports Bridalio.Windows.Forms
Imports TD.SandDock

Namespace Bridalio.Progstudio
Public Class BxPsEditorInfo
    Private ReadOnly ownerStudio As BxProgStudio

    Public Sub New(ByVal owner As BxProgStudio)
        Me.ownerStudio = owner
    End Sub

    Public ReadOnly Property ActiveEditor As IEditor
        <DebuggerStepThrough()> Get
            Dim dockControl As DockControl = Me.ownerStudio.SandDockManager1.ActiveTabbedDocument
            ' With no active tabbed document, or one without child controls, the property exits
            ' without assigning and returns Nothing.
            If (dockControl Is Nothing) OrElse (dockControl.Controls.Count <= 0) Then Exit Property

            ' Only the first child control is checked; if it is not an IEditor, the result is
            ' Nothing.
            Return TryCast(dockControl.Controls(0), IEditor)
        End Get
    End Property

    Public ReadOnly Property ActiveSourceEditor As BxSourceEditor
        <DebuggerStepThrough()> Get
            Return TryCast(Me.ActiveEditor, BxSourceEditor)
        End Get
    End Property

    Public ReadOnly Property ActiveRichtextEditor As BxRichtexteditor
        <DebuggerStepThrough()> Get
            Return TryCast(Me.ActiveEditor, BxRichtexteditor)
        End Get
    End Property

    Public ReadOnly Property ActiveHexeditor As BxHexeditor
        <DebuggerStepThrough()> Get
            Return TryCast(Me.ActiveEditor, BxHexeditor)
        End Get
    End Property

    Public ReadOnly Property Editors As System.Collections.ObjectModel.ReadOnlyCollection(Of IEditor)
        Get
            Dim list As New Generic.List(Of IEditor)()
            Dim document As TabbedDocument

            For Each dockControl As DockControl In Me.ownerStudio.SandDockManager1.GetDockControls()
                document = TryCast(dockControl, TabbedDocument)
                ' Only documents with exactly one child control are listed. ActiveEditor, by
                ' contrast, accepts any document with at least one child.
                If document IsNot Nothing AndAlso document.Controls.Count = 1 Then
                    Dim editor As IEditor = TryCast(document.Controls(0), IEditor)
                    If editor IsNot Nothing Then list.Add(editor)
                End If
            Next

            ' A new list is built on every call, so the collection is a snapshot and does not
            ' follow later tab changes.
            Return New ObjectModel.ReadOnlyCollection(Of IEditor)(CType(list, Generic.IList(Of IEditor)))
        End Get
    End Property

    ''' <summary>
    ''' Returns False and sets editor to Nothing when no editor is active.
    ''' </summary>
    Public Function TryToGetActiveEditor(ByRef editor As IEditor) As Boolean
        editor = Me.ActiveEditor
        Return editor IsNot Nothing
    End Function
End Class
End Namespace
