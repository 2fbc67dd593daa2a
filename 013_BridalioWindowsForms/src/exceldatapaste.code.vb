Option Strict On
Option Explicit On

Imports Bridalio.Windows.Forms.Cells
Imports Bridalio.Windows.Forms.Rows

Public Class ExcelDataPaste
	Friend Shared Sub PasteExcelData(ByVal Grid As FastGrid)
		If Grid.Rows.Count > 0 Then
			Dim CurrentRow As FastRow
			If Grid.SelectedAndFocusedRow IsNot Nothing Then
				CurrentRow = Grid.SelectedAndFocusedRow
			Else
				CurrentRow = Grid.Rows(0)
			End If

			' Counts rows from the start row to the end.
			Dim RowCount As Integer = 1
			While CurrentRow.NextRow IsNot Nothing
				CurrentRow = CurrentRow.NextRow
				RowCount += 1
			End While
			CurrentRow = If(Grid.SelectedAndFocusedRow, Grid.Rows(0))

			' Each piece is one row. With CrLf line ends, the Lf stays at the start of the next
			' piece and Trim removes it. The last piece is never pasted, hence Length - 1.
			Dim ClipboardRows() As String = Clipboard.GetText.Split(ControlChars.Cr)
			If ClipboardRows.Length - 1 > RowCount Then
				MsgBox("The clipboard data (" & CStr(ClipboardRows.Length - 1) & " rows) doesn't fit into the table starting at the selected row!")
				Exit Sub
			End If

			Dim CellIndex As Integer
			Dim RowCounter As Integer

			Dim TextCell As FastTextCell
			Dim IntCell As FastIntegerCell

			For RowCounter = 0 To ClipboardRows.Length - 2
				Dim CellText() As String = ClipboardRows(RowCounter).Trim.Split(ControlChars.Tab)

				' Checked row by row, so earlier rows are already pasted when this stops.
				If CellText.Length > CurrentRow.Cells.Count Then
					MsgBox("The clipboard data (" & CStr(CellText.Length) & " cols) doesn't fit into the table columns!")
					Exit For
				End If

				For CellIndex = 0 To CellText.Length - 1
					TextCell = TryCast(CurrentRow.Cells(CellIndex), FastTextCell)
					If TextCell IsNot Nothing Then
						TextCell.Text = CellText(CellIndex).Trim
					End If

					IntCell = TryCast(CurrentRow.Cells(CellIndex), FastIntegerCell)
					If IntCell IsNot Nothing Then
						' Text that isn't a whole number throws here.
						IntCell.Value = Integer.Parse(CellText(CellIndex).Trim)
					End If

				Next
				CurrentRow = CurrentRow.NextRow
			Next
		End If
	End Sub

End Class
