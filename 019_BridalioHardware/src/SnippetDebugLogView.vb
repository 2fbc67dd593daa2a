Imports System.Text

''' <summary>
''' Standalone debug log view component for viewing snippet debug messages in real-time.
''' No tabs, just a flat log view with filtering capabilities.
''' Can display empty, or attach to a programmer for live log updates.
''' </summary>
Public Class SnippetDebugLogView
    Inherits UserControl

    ' --- Constants ---
    Private Const MaxLogEntries As Integer = 5000
    Private Const SearchDelayMs As Integer = 200

    ' --- Data ---
    Private mAllEntries As New List(Of SnippetDebugLogEventArgs)
    Private mProgrammer As BXProgrammer

    ' --- Filter State ---
    Private mFilterDebugMessage As Boolean = True
    Private mFilterDebugInfo As Boolean = True
    Private mFilterFailure As Boolean = True
    Private mFilterStatusInfo As Boolean = True
    Private mFilterCustomMessage As Boolean = True
    Private mSearchText As String = String.Empty
    Private mAutoScroll As Boolean = True
    Private mPaused As Boolean = False

    ' --- Search Debounce Timer ---
    Private mSearchTimer As System.Windows.Forms.Timer

    ' --- Selection Preservation ---
    Private mLastSelectedEntry As SnippetDebugLogEventArgs

    ' --- Persistent Edit Message Menu Item ---
    Private mEditMessageMenuItem As ToolStripMenuItem

    Public Sub New()
        MyBase.New
        InitializeComponent()

        ' Set up debounce timer for search
        mSearchTimer = New System.Windows.Forms.Timer()
        mSearchTimer.Interval = SearchDelayMs
        AddHandler mSearchTimer.Tick, AddressOf OnSearchTimerTick

        ' Create persistent Edit Message menu item
        mEditMessageMenuItem = New ToolStripMenuItem("Edit Message...")
        AddHandler mEditMessageMenuItem.Click, AddressOf OnEditMessageClick
        AddHandler cmLog.Opening, AddressOf OnContextMenuOpening
        ' Index 2 places the item between Copy Details and Select All. Because it is created here
        ' and not by the designer, Dispose removes and disposes it separately.
        cmLog.Items.Insert(2, mEditMessageMenuItem)
    End Sub

    ''' <summary>
    ''' Attaches this view to a programmer and subscribes to its debug log events.
    ''' </summary>
    Public Sub AttachProgrammer(programmer As BXProgrammer)
        ' Unsubscribe from previous programmer if any
        If mProgrammer IsNot Nothing Then
            ' Removing the old handler first means attaching the same programmer twice still
            ' leaves one subscription.
            RemoveHandler mProgrammer.SnippetDebugLog, AddressOf OnSnippetDebugLogReceived
        End If

        ' Subscribe to new programmer
        mProgrammer = programmer
        If mProgrammer IsNot Nothing Then
            AddHandler mProgrammer.SnippetDebugLog, AddressOf OnSnippetDebugLogReceived
        End If
    End Sub

    ''' <summary>
    ''' Detaches from the current programmer and unsubscribes from events.
    ''' </summary>
    Public Sub DetachProgrammer()
        If mProgrammer IsNot Nothing Then
            RemoveHandler mProgrammer.SnippetDebugLog, AddressOf OnSnippetDebugLogReceived
            ' Clearing the field makes a repeated call, as from Dispose, do nothing.
            mProgrammer = Nothing
        End If
    End Sub

    Private Sub OnSnippetDebugLogReceived(sender As Object, e As SnippetDebugLogEventArgs)
        If Me.InvokeRequired Then
            Try
                ' Events can arrive on a non-UI thread. The call is queued back into this same
                ' handler, where InvokeRequired is false, so AddLogEntry and mAllEntries are only
                ' touched on the UI thread. If the handle does not exist yet, the entry is
                ' dropped.
                Me.BeginInvoke(New Action(Of Object, SnippetDebugLogEventArgs)(AddressOf OnSnippetDebugLogReceived), sender, e)
            Catch ex As Exception
                ' Control not yet ready to receive messages, ignore
            End Try
            Return
        End If

        AddLogEntry(e)
    End Sub

    Private Sub AddLogEntry(e As SnippetDebugLogEventArgs)
        ' Entries arriving while paused are discarded, not buffered. This also applies to notes
        ' added with the Add button, whose text box is still cleared.
        If mPaused Then Return ' Don't add entries when paused

        mAllEntries.Add(e)

        ' Limit total entries
        If mAllEntries.Count > MaxLogEntries Then
            ' Drops the oldest entries so at most MaxLogEntries are kept. For example, at 5001
            ' entries only index 0 is removed. Their rows are removed from the list view as well.
            Dim removeCount = mAllEntries.Count - MaxLogEntries
            Dim removed = mAllEntries.GetRange(0, removeCount)
            mAllEntries.RemoveRange(0, removeCount)
            Do While lvLog.Items.Count > 0 AndAlso removed.Contains(TryCast(lvLog.Items(0).Tag, SnippetDebugLogEventArgs))
                lvLog.Items.RemoveAt(0)
            Loop
        End If

        If ShouldShowEntry(e) Then
            AddEntryToListView(e)
        End If

        UpdateCountLabel()
    End Sub

    Private Function ShouldShowEntry(e As SnippetDebugLogEventArgs) As Boolean
        ' Check category filter
        Dim categoryAllowed As Boolean
        Select Case e.Category
            Case SnippetDebugLogCategory.DebugMessage
                categoryAllowed = mFilterDebugMessage
            Case SnippetDebugLogCategory.DebugInfo
                categoryAllowed = mFilterDebugInfo
            Case SnippetDebugLogCategory.Failure,
                 SnippetDebugLogCategory.FailureWithInfo,
                 SnippetDebugLogCategory.FailureFPGAFIFO,
                 SnippetDebugLogCategory.FailureOvercurrent,
                 SnippetDebugLogCategory.FailureCallOverflow
                categoryAllowed = mFilterFailure
            Case SnippetDebugLogCategory.InWorkWithInfo,
                 SnippetDebugLogCategory.StatusInfo
                categoryAllowed = mFilterStatusInfo
            Case SnippetDebugLogCategory.CustomMessage
                categoryAllowed = mFilterCustomMessage
            Case Else
                ' Categories not listed here are always shown, and no checkbox hides them.
                categoryAllowed = True
        End Select

        If Not categoryAllowed Then Return False

        ' Check search filter
        If String.IsNullOrEmpty(mSearchText) Then Return True

        Dim searchPattern = mSearchText
        ' The search is case-insensitive and matches the display name, not the enum name. For
        ' example, "Failure+" finds FailureWithInfo entries.
        Return e.Message.IndexOf(searchPattern, StringComparison.OrdinalIgnoreCase) >= 0 OrElse
               GetCategoryDisplayName(e.Category).IndexOf(searchPattern, StringComparison.OrdinalIgnoreCase) >= 0 OrElse
               e.ProgrammerJob.ToString().IndexOf(searchPattern, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    Private Function AddEntryToListView(e As SnippetDebugLogEventArgs) As ListViewItem
        ' Only the time of day is kept, so entries from different days cannot be told apart.
        Dim item As New ListViewItem(e.Timestamp.ToString("HH:mm:ss.fff"))
        item.SubItems.Add(GetCategoryDisplayName(e.Category))
        item.SubItems.Add(e.ProgrammerJob.ToString())
        item.SubItems.Add(e.Message)

        If e.HasAddressInfo Then
            ' Values are written in uppercase hex without padding. For example, 255 becomes 0xFF.
            item.SubItems.Add($"0x{e.WordAddress:X}")
            item.SubItems.Add($"0x{e.ChipDataWordRead:X}")
            item.SubItems.Add($"0x{e.ExpectedValue:X}")
            item.SubItems.Add($"0x{e.DebugValue1:X}")
            item.SubItems.Add($"0x{e.DebugValue2:X}")
        Else
            ' Add empty cells for the address and value columns
            item.SubItems.Add("")
            item.SubItems.Add("")
            item.SubItems.Add("")
            item.SubItems.Add("")
            item.SubItems.Add("")
        End If

        ' Store full entry as Tag for later retrieval
        item.Tag = e

        ' Color-code by category
        Select Case e.Category
            Case SnippetDebugLogCategory.Failure,
                 SnippetDebugLogCategory.FailureWithInfo,
                 SnippetDebugLogCategory.FailureFPGAFIFO,
                 SnippetDebugLogCategory.FailureOvercurrent,
                 SnippetDebugLogCategory.FailureCallOverflow
                item.ForeColor = Color.White
                item.BackColor = Color.FromArgb(180, 40, 40)
            Case SnippetDebugLogCategory.DebugMessage
                item.ForeColor = Color.Black
                item.BackColor = Color.FromArgb(220, 235, 255)
            Case SnippetDebugLogCategory.DebugInfo
                item.ForeColor = Color.Black
                item.BackColor = Color.FromArgb(235, 245, 235)
            Case SnippetDebugLogCategory.CustomMessage
                item.ForeColor = Color.Black
                item.BackColor = Color.FromArgb(255, 245, 220)
            Case SnippetDebugLogCategory.InWorkWithInfo,
                 SnippetDebugLogCategory.StatusInfo
                item.ForeColor = Color.DimGray
        End Select

        lvLog.Items.Add(item)

        If mAutoScroll Then
            item.EnsureVisible()
        End If

        Return item
    End Function

    Private Function GetCategoryDisplayName(category As SnippetDebugLogCategory) As String
        Select Case category
            Case SnippetDebugLogCategory.DebugMessage : Return "Debug Msg"
            Case SnippetDebugLogCategory.DebugInfo : Return "Debug Info"
            Case SnippetDebugLogCategory.InWorkWithInfo : Return "In Work"
            Case SnippetDebugLogCategory.Failure : Return "Failure"
            Case SnippetDebugLogCategory.FailureWithInfo : Return "Failure+"
            Case SnippetDebugLogCategory.FailureFPGAFIFO : Return "FIFO Fail"
            Case SnippetDebugLogCategory.FailureOvercurrent : Return "Overcurrent"
            Case SnippetDebugLogCategory.FailureCallOverflow : Return "Call Overflow"
            Case SnippetDebugLogCategory.StatusInfo : Return "Status"
            Case SnippetDebugLogCategory.CustomMessage : Return "Custom"
            Case Else : Return category.ToString()
        End Select
    End Function

    Private Sub RefreshListView()
        ' Remember selected entry before refresh
        If lvLog.SelectedItems.Count > 0 Then
            mLastSelectedEntry = TryCast(lvLog.SelectedItems(0).Tag, SnippetDebugLogEventArgs)
        Else
            mLastSelectedEntry = Nothing
        End If

        ' Batching avoids a redraw for each of up to 5000 rows.
        lvLog.BeginUpdate()
        lvLog.Items.Clear()

        For Each e In mAllEntries
            If ShouldShowEntry(e) Then
                Dim item = AddEntryToListView(e)
                ' Restore selection
                If mLastSelectedEntry IsNot Nothing AndAlso mLastSelectedEntry Is e Then
                    item.Selected = True
                End If
            End If
        Next

        lvLog.EndUpdate()
        UpdateCountLabel()
    End Sub

    Private Sub UpdateCountLabel()
        If lblCount IsNot Nothing Then
            ' Shows rows displayed versus entries retained. The displayed count can differ from
            ' what the filters alone would give until a refresh.
            lblCount.Text = $"{lvLog.Items.Count} / {mAllEntries.Count} entries"
        End If
    End Sub

    ' --- Button Handlers ---

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        mAllEntries.Clear()
        lvLog.Items.Clear()
        UpdateCountLabel()
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        ' Export applies the current category and search filters to all retained entries, not to
        ' the rows currently in the list view.
        ExportEntries(mAllEntries.Where(Function(entry) ShouldShowEntry(entry)).ToList())
    End Sub

    Private Sub ExportEntries(entries As List(Of SnippetDebugLogEventArgs))
        If entries.Count = 0 Then
            MessageBox.Show("No entries to export.", "Export", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Using dlg As New SaveFileDialog()
            dlg.Filter = "CSV Files (*.csv)|*.csv|Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
            dlg.DefaultExt = "csv"
            dlg.FileName = $"SnippetDebugLog_{DateTime.Now:yyyyMMdd_HHmmss}"

            If dlg.ShowDialog() = DialogResult.OK Then
                ' The delimiter is chosen from the typed extension, not the chosen filter. Any
                ' name not ending in .csv gets tabs and unescaped fields.
                Dim isCsv = dlg.FileName.EndsWith(".csv", StringComparison.OrdinalIgnoreCase)
                Dim delimiter = If(isCsv, ",", vbTab)

                ' This overwrites an existing file and writes UTF-8 without a byte order mark.
                Using writer As New IO.StreamWriter(dlg.FileName)
                    ' Write header
                    Dim headers = {"Timestamp", "Category", "Job", "Message", "Address", "DataRead", "Expected", "DbgVal1", "DbgVal2"}
                    writer.WriteLine(String.Join(delimiter, headers))

                    ' Write entries
                    For Each entry In entries
                        ' The category is written as its enum name, unlike the display name shown
                        ' in the grid.
                        Dim fields = {
                            entry.Timestamp.ToString("HH:mm:ss.fff"),
                            entry.Category.ToString(),
                            entry.ProgrammerJob.ToString(),
                            entry.Message,
                            If(entry.HasAddressInfo, $"0x{entry.WordAddress:X}", ""),
                            If(entry.HasAddressInfo, $"0x{entry.ChipDataWordRead:X}", ""),
                            If(entry.HasAddressInfo, $"0x{entry.ExpectedValue:X}", ""),
                            If(entry.HasAddressInfo, $"0x{entry.DebugValue1:X}", ""),
                            If(entry.HasAddressInfo, $"0x{entry.DebugValue2:X}", "")
                        }

                        ' Escape fields for CSV
                        If isCsv Then
                            For i = 0 To fields.Length - 1
                                fields(i) = CsvEscape(fields(i))
                            Next
                        End If

                        writer.WriteLine(String.Join(delimiter, fields))
                    Next
                End Using
            End If
        End Using
    End Sub

    Private Function CsvEscape(value As String) As String
        ' A null message becomes an empty field.
        If String.IsNullOrEmpty(value) Then Return String.Empty
        If value.Contains(""""c) OrElse value.Contains(","c) OrElse value.Contains(vbCr) OrElse value.Contains(vbLf) Then
            ' Quotes are doubled and the whole field is wrapped. For example, say "hi", ok becomes
            ' "say ""hi"", ok".
            Return """" & value.Replace("""", """""") & """"
        End If
        Return value
    End Function

    ' --- Filter Handlers ---

    Private Sub chkDebugMessage_CheckedChanged(sender As Object, e As EventArgs) Handles chkDebugMessage.CheckedChanged
        mFilterDebugMessage = chkDebugMessage.Checked
        RefreshListView()
    End Sub

    Private Sub chkDebugInfo_CheckedChanged(sender As Object, e As EventArgs) Handles chkDebugInfo.CheckedChanged
        mFilterDebugInfo = chkDebugInfo.Checked
        RefreshListView()
    End Sub

    Private Sub chkFailure_CheckedChanged(sender As Object, e As EventArgs) Handles chkFailure.CheckedChanged
        mFilterFailure = chkFailure.Checked
        RefreshListView()
    End Sub

    Private Sub chkStatus_CheckedChanged(sender As Object, e As EventArgs) Handles chkStatus.CheckedChanged
        mFilterStatusInfo = chkStatus.Checked
        RefreshListView()
    End Sub

    Private Sub chkCustom_CheckedChanged(sender As Object, e As EventArgs) Handles chkCustom.CheckedChanged
        mFilterCustomMessage = chkCustom.Checked
        RefreshListView()
    End Sub

    Private Sub btnSendCustom_Click(sender As Object, e As EventArgs) Handles btnSendCustom.Click
        If String.IsNullOrWhiteSpace(txtCustomMessage.Text) Then Return

        ' Create a custom message entry
        Dim customEntry = New SnippetDebugLogEventArgs(SnippetDebugLogCategory.CustomMessage, txtCustomMessage.Text)
        ' Notes take the same path as received entries, so trimming, pause and filters apply to
        ' them too.
        AddLogEntry(customEntry)
        txtCustomMessage.Clear()
    End Sub

    Private Sub txtCustomMessage_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCustomMessage.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Suppressing the key keeps Enter from reaching the single-line text box after the
            ' note is added.
            btnSendCustom_Click(sender, EventArgs.Empty)
            e.SuppressKeyPress = True
        End If
    End Sub

    ' --- Public Properties ---

    Public ReadOnly Property EntryCount As Integer
        Get
            ' This counts all retained entries, including those hidden by filters.
            Return mAllEntries.Count
        End Get
    End Property

    ' --- Search Handlers ---

    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
        ' Debounce search input
        mSearchTimer.Stop()
        ' Restarting the timer on each keystroke delays the refresh until 200 ms after the last
        ' change.
        mSearchTimer.Start()
    End Sub

    Private Sub OnSearchTimerTick(sender As Object, e As EventArgs)
        ' Stopping first makes each burst of typing produce one refresh.
        mSearchTimer.Stop()
        mSearchText = txtSearch.Text
        RefreshListView()
    End Sub

    Private Sub chkAutoScroll_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoScroll.CheckedChanged
        mAutoScroll = chkAutoScroll.Checked
    End Sub

    Private Sub btnPause_Click(sender As Object, e As EventArgs) Handles btnPause.Click
        mPaused = Not mPaused
        btnPause.Text = If(mPaused, "Resume", "Pause")
        ' Color.Empty restores the button's default background.
        btnPause.BackColor = If(mPaused, Color.FromArgb(255, 220, 220), Color.Empty)
    End Sub

    ' --- Context Menu Handlers ---

    Private Sub miCopy_Click(sender As Object, e As EventArgs) Handles miCopy.Click
        CopySelectedItems(False)
    End Sub

    Private Sub miCopyDetails_Click(sender As Object, e As EventArgs) Handles miCopyDetails.Click
        CopySelectedItems(True)
    End Sub

    Private Sub miSelectAll_Click(sender As Object, e As EventArgs) Handles miSelectAll.Click
        For Each item As ListViewItem In lvLog.Items
            item.Selected = True
        Next
    End Sub

    Private Sub miExportSelected_Click(sender As Object, e As EventArgs) Handles miExportSelected.Click
        Dim selectedEntries As New List(Of SnippetDebugLogEventArgs)
        For Each item As ListViewItem In lvLog.SelectedItems
            Dim entry = TryCast(item.Tag, SnippetDebugLogEventArgs)
            If entry IsNot Nothing Then
                selectedEntries.Add(entry)
            End If
        Next
        ExportEntries(selectedEntries)
    End Sub

    ' --- Context Menu Edit Message (Persistent Menu Item) ---

    Private Sub OnContextMenuOpening(sender As Object, e As EventArgs)
        ' Enable/disable Edit Message based on selection
        Dim canEdit As Boolean = False
        ' Only a single selected custom note can be edited. Received entries stay read-only.
        If lvLog.SelectedItems.Count = 1 Then
            Dim selectedItem = lvLog.SelectedItems(0)
            Dim entry = TryCast(selectedItem.Tag, SnippetDebugLogEventArgs)
            If entry IsNot Nothing AndAlso entry.Category = SnippetDebugLogCategory.CustomMessage Then
                canEdit = True
            End If
        End If
        mEditMessageMenuItem.Enabled = canEdit
    End Sub

    Private Sub OnEditMessageClick(sender As Object, e As EventArgs)
        ' Edit message if it's a custom message
        If lvLog.SelectedItems.Count = 1 Then
            Dim selectedItem = lvLog.SelectedItems(0)
            Dim entry = TryCast(selectedItem.Tag, SnippetDebugLogEventArgs)
            If entry IsNot Nothing AndAlso entry.Category = SnippetDebugLogCategory.CustomMessage Then
                Dim newMessage = InputBox("Edit the note message:", "Edit Note", entry.Message)
                ' InputBox returns an empty string when cancelled
                If Not String.IsNullOrEmpty(newMessage) Then
                    entry.Message = newMessage
                    ' Update the list view item display
                    If selectedItem.SubItems.Count > 3 Then
                        ' Index 3 is the Message cell, following the order time, category, job,
                        ' message.
                        selectedItem.SubItems(3).Text = newMessage
                    End If
                    ' Forget the remembered selection if it is the edited entry
                    If mLastSelectedEntry Is entry Then
                        mLastSelectedEntry = Nothing
                    End If
                End If
            End If
        End If
    End Sub

    ' --- Copy Handlers ---

    Private Sub lvLog_KeyDown(sender As Object, e As KeyEventArgs) Handles lvLog.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.C Then
            ' Suppressing the key keeps the list view from also handling the key press.
            e.SuppressKeyPress = True
            CopySelectedItems(False)
        ElseIf e.Control AndAlso e.KeyCode = Keys.A Then
            e.SuppressKeyPress = True
            For Each item As ListViewItem In lvLog.Items
                item.Selected = True
            Next
        End If
    End Sub

    Private Sub CopySelectedItems(details As Boolean)
        If lvLog.SelectedItems.Count = 0 Then Return

        Dim sb As New StringBuilder()
        For Each item As ListViewItem In lvLog.SelectedItems
            Dim entry = TryCast(item.Tag, SnippetDebugLogEventArgs)
            If entry IsNot Nothing Then
                If details Then
                    sb.AppendLine(entry.GetFormattedText())
                Else
                    ' Tab-separated columns
                    Dim cols As New List(Of String)
                    ' Plain copy uses the displayed cell text. Details copy uses the entry's own
                    ' formatted text.
                    For Each subItem As ListViewItem.ListViewSubItem In item.SubItems
                        cols.Add(subItem.Text)
                    Next
                    sb.AppendLine(String.Join(vbTab, cols))
                End If
            End If
        Next

        If sb.Length > 0 Then
            Try
                ' The clipboard can be held by another process. A failed copy is silently dropped.
                Clipboard.SetText(sb.ToString())
            Catch ex As Exception
                ' Clipboard may be unavailable
            End Try
        End If
    End Sub

    ' --- Selection preservation on refresh ---

    Private Sub lvLog_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvLog.SelectedIndexChanged
        ' Clearing the selection leaves the last remembered entry in place. RefreshListView reads
        ' the selection again before using it.
        If lvLog.SelectedItems.Count > 0 Then
            mLastSelectedEntry = TryCast(lvLog.SelectedItems(0).Tag, SnippetDebugLogEventArgs)
        End If
    End Sub

End Class
