Imports System.Drawing
Imports System.Windows.Forms
Imports Bridalio.Windows.Forms.Rows

Partial Public Class FastGrid

    ''' <summary>
    ''' Data format under which a dragged row travels.
    ''' </summary>
    Private Const RowDataFormat As String = "Bridalio.Windows.Forms.Rows.FastRow"

    Private m_dragRow As FastRow
    Private m_dropValid As Boolean
    Private m_dropTarget As FastRow
    Private m_dropKind As FastRowDropKind
    Private m_dropAfter As Boolean

    Private Sub StartRowDrag()
        Dim row As FastRow = m_dragRow
        m_dragRow = Nothing
        DragBox = Rectangle.Empty
        Dim data As New DataObject()
        data.SetData(RowDataFormat, row)
        If NormalDragDrop AndAlso row.Cells.Count > 0 Then
            data.SetData(DataFormats.Text, row.Cells(0).Text)
        End If
        DoDragDrop(data, DragDropEffects.Move Or DragDropEffects.Copy)
    End Sub

    Private Shared Function DraggedRow(ByVal data As IDataObject) As FastRow
        If data Is Nothing OrElse Not data.GetDataPresent(RowDataFormat) Then Return Nothing
        Return TryCast(data.GetData(RowDataFormat), FastRow)
    End Function

    ''' <summary>
    ''' Works out where source would land at the client point: into a row that takes sub-rows
    ''' (its middle half, or all of it when nothing may go beside it), before or behind a row
    ''' that allows it, or behind the last row below all rows.
    ''' </summary>
    Private Function ComputeDrop(ByVal source As FastRow, ByVal pt As Point) As Boolean
        m_dropTarget = Nothing
        m_dropKind = FastRowDropKind.AddDrop
        m_dropAfter = False
        If source Is Nothing OrElse m_readonly OrElse Not m_userDragDrop Then Return False
        Dim hit As HitInfo = HitTest(pt)
        If hit.Row Is Nothing Then
            Return RowsBounds.Contains(pt)
        End If
        Dim target As FastRow = hit.Row
        If source.IsSelfOrAncestorOf(target) OrElse Not target.AllowDrop Then Return False
        Dim top As Integer = RowTop(hit.VisibleIndex)
        Dim height As Integer = Math.Max(1, RowTop(hit.VisibleIndex + 1) - top)
        Dim rel As Double = (pt.Y - top) / height
        m_dropTarget = target
        If target.AllowsDropToSubrows AndAlso (Not target.AllowsDropBeforeOrBehindMe OrElse (rel >= 0.25 AndAlso rel < 0.75)) Then
            m_dropKind = FastRowDropKind.AddDrop
            Return True
        End If
        If target.AllowsDropBeforeOrBehindMe Then
            m_dropKind = FastRowDropKind.InsertationDrop
            m_dropAfter = rel >= 0.5
            Return True
        End If
        Return False
    End Function

    Protected Overrides Sub OnDragOver(ByVal drgevent As DragEventArgs)
        MyBase.OnDragOver(drgevent)
        Dim source As FastRow = DraggedRow(drgevent.Data)
        If source Is Nothing Then Return
        Dim pt As Point = PointToClient(New Point(drgevent.X, drgevent.Y))
        Dim area As Rectangle = RowsBounds
        If pt.Y < area.Top + 8 Then
            SetFirstVisible(m_firstVisible - 1)
        ElseIf pt.Y > area.Bottom - 8 Then
            SetFirstVisible(m_firstVisible + 1)
        End If
        m_dropValid = ComputeDrop(source, pt)
        m_mode = BxGridMode.DragOver
        If m_dropValid Then
            drgevent.Effect = If((drgevent.KeyState And 8) = 8 AndAlso (drgevent.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy, DragDropEffects.Copy, DragDropEffects.Move)
        Else
            drgevent.Effect = DragDropEffects.None
        End If
        Invalidate()
    End Sub

    Protected Overrides Sub OnDragLeave(ByVal e As EventArgs)
        MyBase.OnDragLeave(e)
        m_mode = BxGridMode.Normal
        m_dropValid = False
        Invalidate()
    End Sub

    Protected Overrides Sub OnDragDrop(ByVal drgevent As DragEventArgs)
        MyBase.OnDragDrop(drgevent)
        m_mode = BxGridMode.Normal
        Dim source As FastRow = DraggedRow(drgevent.Data)
        Dim valid As Boolean = ComputeDrop(source, PointToClient(New Point(drgevent.X, drgevent.Y)))
        m_dropValid = False
        Invalidate()
        If Not valid Then Return
        Dim row As FastRow = source
        If drgevent.Effect = DragDropEffects.Copy Then row = CType(source.Clone(), FastRow)
        DropRow(row, m_dropTarget, m_dropKind, m_dropAfter)
    End Sub

    ''' <summary>
    ''' Puts a dropped row into place, selects it and raises DroppedRow.
    ''' </summary>
    Private Sub DropRow(ByVal row As FastRow, ByVal target As FastRow, ByVal kind As FastRowDropKind, ByVal after As Boolean)
        If target Is Nothing Then
            m_rows.Add(row)
        ElseIf kind = FastRowDropKind.AddDrop Then
            target.SubRows.Add(row)
            target.Expanded = True
        Else
            Dim owner As FastRowCollection = target.OwnerCollection
            If row.OwnerCollection IsNot Nothing Then row.OwnerCollection.Remove(row)
            owner.Insert(owner.IndexOf(target) + If(after, 1, 0), row)
        End If
        m_selectedRows.SetSingleSelectionOn(row)
        OnDroppedRow(EventArgs.Empty)
    End Sub

    Private Sub PaintDropMarker(ByVal g As Graphics)
        Dim rowsArea As Rectangle = RowsBounds
        Dim content As Rectangle = ContentBounds
        Dim left As Integer = content.Left + RowHeaderAreaWidth - m_hOffset
        Dim right As Integer = content.Left + TotalColumnsWidth - m_hOffset
        Using pen As New Pen(SystemColors.HotTrack, 2)
            If m_dropTarget Is Nothing Then
                Dim y As Integer = If(m_visibleRows.Count = 0, rowsArea.Top, RowTop(m_visibleRows.Count)) + 1
                g.DrawLine(pen, left, y, right, y)
                Return
            End If
            Dim index As Integer = m_visibleRows.IndexOf(m_dropTarget)
            If index < 0 Then Return
            Dim top As Integer = RowTop(index)
            Dim bottom As Integer = RowTop(index + 1)
            If m_dropKind = FastRowDropKind.AddDrop Then
                g.DrawRectangle(pen, left + 1, top + 1, right - left - 2, bottom - top - 2)
            Else
                Dim y As Integer = If(m_dropAfter, bottom - 1, top + 1)
                g.DrawLine(pen, left, y, right, y)
            End If
        End Using
    End Sub

End Class
