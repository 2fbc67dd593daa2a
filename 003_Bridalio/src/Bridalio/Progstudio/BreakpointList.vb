Imports System.Collections.ObjectModel
Imports Bridalio.Localizer
Imports ActiproSoftware.SyntaxEditor
Imports TD.SandDock

Namespace Bridalio.Progstudio
Public Class BreakpointList
    Implements ILanguageObserver
    Public Sub New()

        ' ListView1 exists only after InitializeComponent, so the handler is attached here;
        ' ListView1_ItemChecked has no Handles clause and depends on this.
        Me.InitializeComponent()

        AddHandler Me.ListView1.ItemChecked, AddressOf ListView1_ItemChecked

    End Sub

    Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
        ' Replaces the fixed designer texts and runs again on every language switch.
        Me.BtnClearList.ToolTipText = StringProvider.Strings.Items.ClearAllItems
        Me.columnDescription.Text = StringProvider.Strings.Common.Description
        Me.columnLength.Text = StringProvider.Strings.Common.Length
        Me.columnLine.Text = StringProvider.Strings.Common.Line
        Me.columnColumn.Text = StringProvider.Strings.Common.Column
    End Sub

    Public Sub ResynchronisizeBreakpoints(ByVal ide As BxProgStudio)

        ' Entferne alle Verbindungen zu den Listen-Einträgen
        Dim indics As ReadOnlyCollection(Of BreakpointIndicator) = GetBreakpointIndicators(ide)
        ' Clears the Tag of every breakpoint indicator in the open editors before the list is
        ' rebuilt.
        For Each info As BreakpointIndicator In indics
            info.Tag = Nothing
        Next info

        Me.SynchronisizeBreakpoints(ide)
    End Sub

    Public Sub SynchronisizeBreakpoints(ByVal ide As BxProgStudio)

        ' The list is rebuilt from scratch, so each row's check state comes from its indicator and
        ' not from the previous rows.
        Dim indics As ReadOnlyCollection(Of BreakpointIndicator) = GetBreakpointIndicators(ide)
        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        ListView1.Items.AddRange(CreateListViewItems(indics))
        ListView1.EndUpdate()
    End Sub

    Friend Function GetBreakpointIndicators(ByVal ide As BxProgStudio) As ReadOnlyCollection(Of BreakpointIndicator)

        Dim indicators As List(Of BreakpointIndicator) = New List(Of BreakpointIndicator)

        Dim controls() As DockControl = ide.SandDockManager1.GetDockControls(DockSituation.Document)
        For Each theControl As DockControl In controls
            Dim theDoc As TabbedDocument = TryCast(theControl, TabbedDocument)
            If theDoc Is Nothing Then Continue For

            ' Only document tabs whose first child control is a BxSourceEditor contribute; other
            ' tabs and other indicator kinds are skipped. With no open documents the collection is
            ' empty.
            If theDoc IsNot Nothing AndAlso theDoc.Controls.Count <> 0 Then

                Dim theEditor As BxSourceEditor = TryCast(theDoc.Controls(0), BxSourceEditor)
                If theEditor Is Nothing Then Continue For

                For Each theIndicator As Indicator In theEditor.Indicators
                    If TypeOf theIndicator Is BreakpointIndicator Then
                        indicators.Add(DirectCast(theIndicator, BreakpointIndicator))
                    End If
                Next theIndicator
            End If
        Next theControl
        Return New ReadOnlyCollection(Of BreakpointIndicator)(indicators)

    End Function

    Friend Function CreateListViewItems(ByVal indicators As ReadOnlyCollection(Of BreakpointIndicator)) As ListViewItem()

        Dim list As List(Of ListViewItem) = New List(Of ListViewItem)

        For Each bpIndic As BreakpointIndicator In indicators
            Dim pos As Position = bpIndic.Document.OffsetToPosition(bpIndic.Offset)
            Dim item As ListViewItem = New ListViewItem(New String() {bpIndic.Document.Filename, _
                                                                  (pos.Line + 1).ToString, _
                                                                  (pos.Character + 1).ToString, _
                                                                  bpIndic.Length.ToString})
            item.ImageIndex = 0
            item.StateImageIndex = 0
            ' The row keeps its indicator so the checkbox and clear handlers can reach it.
            item.Tag = bpIndic
            item.Checked = bpIndic.Enabled
            list.Add(item)
        Next bpIndic

        Return list.ToArray

    End Function

    Private Sub BtnClearList_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClearList.Activate

        ' Indicators are removed from their documents first, and the rows are cleared afterwards.
        For Each item As ListViewItem In ListView1.Items
            Dim bpIndicator As BreakpointIndicator = TryCast(item.Tag, BreakpointIndicator)
            If bpIndicator IsNot Nothing Then
                bpIndicator.Document.Indicators.Remove(bpIndicator)
            End If
        Next item


        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        ListView1.EndUpdate()

        'Ide neu synchronisieren
        Dim myIde As BxProgStudio = TryCast(Me.TopLevelControl, BxProgStudio)
        If myIde IsNot Nothing Then
            myIde.SynchronizeBreakpoints()
        End If
    End Sub

    Private Sub ListView1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs)

        If e.Item Is Nothing Then Return

        Dim ide As BxProgStudio = TryCast(Me.TopLevelControl, BxProgStudio)
        Dim bpIndicator As BreakpointIndicator = TryCast(e.Item.Tag, BreakpointIndicator)
        If bpIndicator IsNot Nothing Then
            ' The indicator is updated even when no IDE is found.
            bpIndicator.Enabled = e.Item.Checked
        End If
        If ide IsNot Nothing Then

            ' Only the active editor is repainted to show the change.
            Dim editor As BxSourceEditor = DirectCast(ide.EditorInfo.ActiveEditor, BxSourceEditor)

            If editor IsNot Nothing Then
                editor.InvalidateEditor()
            End If
        End If


    End Sub

End Class
End Namespace
