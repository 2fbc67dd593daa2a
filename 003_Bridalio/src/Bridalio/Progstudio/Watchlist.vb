Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser
Imports Bridalio.Windows.Forms.Cells
Imports Bridalio.Windows.Forms
Imports Bridalio.Windows.Forms.Rows
Imports Bridalio.Shared
Imports TD.SandBar
Imports Bridalio.Localizer
Imports WatchGridRows
Namespace Bridalio.Progstudio
Public Partial Class Watchlist


    Protected Overrides  Sub OnParentChanged(e As System.EventArgs)
        MyBase.OnParentChanged(e)
        ' Ctlr is set only when the top-level control is a BxProgStudio. Until then
        ' UpdateAllSymbols and value write-back do nothing.
        If Me.TopLevelControl IsNot Nothing Then
            Ctlr = TryCast(Me.TopLevelControl, BxProgStudio)
        End If
    End Sub

    ''' <summary>
    ''' width is used both in the row label and as the register index passed to Rn.
    ''' </summary>
    Private Sub SetDebugValueToRow(ByVal row As WatchValueRow, ByVal width As Integer)
        row.SetWordLength(WordLength.Byte)
        row.SetSymbol(Nothing)
        row.SetValueBase(WatchGridControl.NumberBase)
        Dim rowName As String = String.Format(My.Resources.Language.DebugExtendedWatch_RegisterViewer, width)
        row.Name = rowName
        row.UpdateLabel(rowName, False)
        Dim ctl = TryCast(Me.TopLevelControl, BxProgStudio)
        If ctl IsNot Nothing Then
            row.Value = ctl.Debugger.Simulator.Memory.Rn(width)
        End If
    End Sub

    ''' <summary>
    ''' Unbinding every value row makes edits stay in the grid once debugging ends.
    ''' </summary>
    Public Sub SetWatchlistToNonDebugging()
        Dim row As WatchValueRow
        Dim iterator As IEnumerator = WatchGridControl.Rows.GetFastRowIterator()
        iterator.Reset()
        While iterator.MoveNext()
            row = TryCast(iterator.Current, WatchValueRow)
            If row IsNot Nothing Then
                row.SetSymbol(Nothing)
                row.SetWordLength(WordLength.None)
            End If
        End While
    End Sub


    Public Sub SetLocals(ByVal locals As DebugSymbolLookupTable)
        Dim setuplocals As New SetupLocals(Me, locals)
        setuplocals.Execute()
    End Sub
#Region " Local Helpers "

    Friend Shared Function CreateFolderRow(ByVal name As String) As FastRow
        Return New FolderRow(name)
    End Function
#End Region
    ''' <summary>
    ''' This handler tells the buttons apart by sender. BtnAdd reaches it through Handles and the
    ''' other five through AddHandler in New, so each click runs it once.
    ''' </summary>
    Private Sub TBbuttonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAdd.Activate


        'Check is Sender of TypeButtonItem
        Dim senderbutton As TD.SandBar.ButtonItem = TryCast(sender, TD.SandBar.ButtonItem)
        If senderbutton Is Nothing Then
            Exit Sub
        End If

        ' With no selection the row goes to the top level, is selected and gets a delayed name
        ' editor. A folder gets it appended and is expanded. Otherwise it is inserted right after
        ' the selected row, or after that row's parent when the row only accepts drops beside it.
        ' Only the top-level cases select the new row and start the editor.
        If senderbutton Is BtnAdd Then
            Dim name As String = StringProvider.Strings.Windows.Watch.EditNameOfSymbol
            Dim row As FastRow = WatchGridControl.SelectedAndFocusedRow
            If row Is Nothing Then
                Dim newrow As WatchValueRow = WatchGridControl.CreateFastRow(name)
                WatchGridControl.Rows.Add(newrow)
                WatchGridControl.SelectedRows.SetSingleSelectionOn(newrow)
                StartDelayedEditorForRow(newrow)
            ElseIf row.AllowsDropToSubrows Then
                row.SubRows.Add(CreateSymbolRow(name))
                row.Expanded = True
            ElseIf row.AllowsDropBeforeOrBehindMe Then
                If row.ParentRow IsNot Nothing Then
                    row = row.ParentRow
                    If row.ParentRow IsNot Nothing Then
                        row.ParentRow.SubRows.Insert(row.ParentRow.SubRows.IndexOf(row) + 1, CreateSymbolRow(name))
                    Else
                        WatchGridControl.Rows.Insert(WatchGridControl.Rows.IndexOf(row) + 1, CreateSymbolRow(name))
                    End If
                Else
                    Dim newrow As WatchValueRow = WatchGridControl.CreateFastRow(name)
                    WatchGridControl.Rows.Add(newrow)
                    WatchGridControl.SelectedRows.SetSingleSelectionOn(newrow)
                    StartDelayedEditorForRow(newrow)
                End If
            ElseIf row.ParentRow IsNot Nothing Then
                row.ParentRow.SubRows.Insert(row.ParentRow.SubRows.IndexOf(row) + 1, CreateSymbolRow(name))
            Else
                WatchGridControl.Rows.Insert(WatchGridControl.Rows.IndexOf(row) + 1, CreateSymbolRow(name))
            End If
            Exit Sub
        End If


        If senderbutton Is BtnNewFolder Then
            Dim name As String = StringProvider.Strings.Windows.Watch.EnterNameOfFolder
            Dim row As FastRow = WatchGridControl.SelectedAndFocusedRow
            If row Is Nothing Then
                WatchGridControl.Rows.Add(CreateFolderRow(name))
            ElseIf row.AllowsDropToSubrows Then
                row.SubRows.Add(CreateFolderRow(name))
                row.Expanded = True
            ElseIf row.ParentRow IsNot Nothing Then
                row.ParentRow.SubRows.Insert(row.ParentRow.SubRows.IndexOf(row) + 1, CreateFolderRow(name))
            Else
                WatchGridControl.Rows.Insert(WatchGridControl.Rows.IndexOf(row) + 1, CreateFolderRow(name))
            End If
            Exit Sub
        End If


        If senderbutton Is BtnDisplayBin Then
            WatchGridControl.NumberBase = BxTypes.BxNumberBase.Binary
            Exit Sub
        End If
        If senderbutton Is BtnDisplayDec Then
            WatchGridControl.NumberBase = BxTypes.BxNumberBase.Decimal
            Exit Sub
        End If
        If senderbutton Is BtnDisplayHex Then
            WatchGridControl.NumberBase = BxTypes.BxNumberBase.Hexadecimal
            Exit Sub
        End If
        If senderbutton Is BtnDelete Then
            ' Stopping the timer keeps a pending delayed edit from firing after its row has been
            ' deleted.
            EditTimer.Stop()
            WatchGridControl.Delete()
            WatchGridControl.SelectedRows.ClearSilent()
            ' Called directly here so the Delete button follows the cleared selection.
            RefreshButtonStates()
            Exit Sub
        End If
    End Sub

    Private Sub DragSourceGiveFeedback(sender As Object, e As System.Windows.Forms.GiveFeedbackEventArgs) Handles MyBase.GiveFeedback

    End Sub

    Public Sub New()

        ' Dieser Aufruf ist für Windows Forms-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        WatchGridControl.UpdateHorizontalScrollbar()

        ' If a Handles clause for these buttons were added as well, each click would run the
        ' handler twice.
        AddHandler BtnDisplayBin.Activate, AddressOf TBbuttonClicked
        AddHandler BtnDisplayDec.Activate, AddressOf TBbuttonClicked
        AddHandler BtnDisplayHex.Activate, AddressOf TBbuttonClicked
        AddHandler BtnDelete.Activate, AddressOf TBbuttonClicked
        AddHandler BtnNewFolder.Activate, AddressOf TBbuttonClicked
    End Sub


    Private Sub Watchgrid_DroppedRow(ByVal sender As Object, ByVal e As System.EventArgs) Handles WatchGridControl.DroppedRow
        UpdateAllSymbols()
    End Sub

    Private Sub Watchgrid_UserChangedValue(ByVal sender As Object, ByVal e As Bridalio.Windows.Forms.Cells.FastBinCellValueChangedEventArgs) Handles WatchGridControl.UserChangedValue
        If e.Cell IsNot Nothing AndAlso e.Cell.Row IsNot Nothing Then

            'ctl/studio gefunden
            Dim watchrow As WatchValueRow = TryCast(e.Cell.Row, WatchValueRow)
            If Ctlr IsNot Nothing Then
                ' Only rows bound to a symbol are written back to the simulator; unresolved names
                ' keep the edited value in the grid only.
                If watchrow IsNot Nothing AndAlso watchrow.GetSymbol() IsNot Nothing Then
                    Ctlr.Debugger.Simulator.SetCurentValue(watchrow.GetSymbol(), watchrow.Value)
                End If
            End If
        Else
            MsgBox("Unexpected (and yet unhandled) Behaviour occured." & Chr(13) & "Please inform the Developer about this message if you see it most often.")
        End If
    End Sub


    Friend Function CreateGridRow(ByVal length As WordLength, ByVal name As String, ByVal text As String, ByVal flag As Boolean, ByVal symbol As MemorySymbol) As FastRow
        Return Me.WatchGridControl.CreateFastRow(length, name, text, flag, symbol)
    End Function

    Friend Function CreateSymbolRow(ByVal handle As String) As WatchValueRow
        ' New symbol rows start with no word length and no symbol until UpdateAllSymbols resolves
        ' the name.
        Return CType(CreateGridRow(WordLength.None, handle, String.Empty, True, Nothing), WatchValueRow)
    End Function
    ''' <summary>
    ''' Adds a new symbol to the list.
    ''' </summary>
    ''' <param name="symbolName"></param>
    ''' <remarks></remarks>
    Public Sub AddSymbol(ByVal symbolName As String)
        Dim row As WatchValueRow = WatchGridControl.CreateFastRow(WordLength.None, symbolName, String.Empty, True, Nothing)
        WatchGridControl.Rows.Add(row)
    End Sub
    ''' <summary>
    ''' Adds a new symbol to the list.
    ''' </summary>
    ''' <param name="symbols"></param>
    ''' <remarks></remarks>
    Public Sub AddSymbolRange(ByVal symbols As IList(Of String))
        For Each symbolname As String In symbols
            AddSymbol(symbolname)
        Next
    End Sub

    ''' <summary>
    ''' Adds a folder to the list and creates it.
    ''' </summary>
    ''' <param name="name">The name.</param>
    ''' <param name="mode">The creation mode. </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateFolder(ByVal name As String, ByVal mode As BxCreationMode) As FolderRow
        ' The first folder whose text matches is used. CreateOrOpen hands it back.
        ' CreateNew removes it and appends a new one at the top level, even if the old one
        ' was nested. Any other mode keeps it and adds a second folder with the same name.
        Dim folders As FolderRow() = WatchGridControl.Rows.GetAllRows(Of FolderRow)(False)
        Dim tmp As FolderRow = Nothing
        For Each fldr As FolderRow In folders
            If fldr.Text = name Then
                tmp = fldr
                Exit For
            End If
        Next
        If tmp IsNot Nothing Then
            If mode = BxCreationMode.CreateOrOpen Then
                Return tmp
            End If
            If mode = BxCreationMode.CreateNew Then
                If tmp.ParentRow IsNot Nothing Then
                    tmp.ParentRow.SubRows.Remove(tmp)
                Else
                    WatchGridControl.Rows.Remove(tmp)
                End If
            End If
        End If
        Dim newFolder As New FolderRow(name)
        WatchGridControl.Rows.Add(newFolder)
        Return newFolder
    End Function
    ''' <summary>
    ''' Clears the watch list.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        WatchGridControl.Rows.Clear()
    End Sub


#Region "Event handlers "

    Private Sub Watchgrid_CellTextEditFinished(ByVal sender As System.Object, ByVal e As Bridalio.Windows.Forms.Cells.CellTextEventArgs) Handles WatchGridControl.CellTextEditFinished
        ' After a rename the row may match a different symbol, so every row is resolved again.
        UpdateAllSymbols()
    End Sub
    Private Sub Watchgrid_SelectedRowsChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WatchGridControl.SelectedRowsChanged
        RefreshButtonStates()
    End Sub

    Public Sub RefreshButtonStates()
        ' Rows marked Undeletable keep Delete disabled even while selected.
        If WatchGridControl.SelectedAndFocusedRow Is Nothing = False Then
            BtnDelete.Enabled = Not WatchGridControl.SelectedAndFocusedRow.Undeletable
        Else
            BtnDelete.Enabled = False
        End If
    End Sub

    Public Property Numberbase() As BxTypes.BxNumberBase
        Get
            Return WatchGridControl.NumberBase
        End Get
        Set(ByVal value As BxTypes.BxNumberBase)
            WatchGridControl.NumberBase = value
        End Set
    End Property

    ''' <summary>
    ''' Runs on every NumberBaseChanged, so the toolbar buttons also follow changes made through the
    ''' Numberbase property. Exactly one of the three is checked for the three bases.
    ''' </summary>
    Private Sub BxSandbarButtonOnNumberBaseChanged(ByVal sender As Object, ByVal e As EventArgs) Handles WatchGridControl.NumberBaseChanged

        BtnDisplayBin.Checked = (WatchGridControl.NumberBase = BxTypes.BxNumberBase.Binary)
        BtnDisplayDec.Checked = (WatchGridControl.NumberBase = BxTypes.BxNumberBase.Decimal)
        BtnDisplayHex.Checked = (WatchGridControl.NumberBase = BxTypes.BxNumberBase.Hexadecimal)
    End Sub

    Dim Ctlr As Bridalio.Progstudio.BxProgStudio
    Private Sub AddSymbolToNameList(ByVal row As FastRow)
        Dim mrow As WatchValueRow = TryCast(row, WatchValueRow)
        If mrow IsNot Nothing Then
            nmlist.Add(mrow.Name)
        End If
    End Sub

    Private nmlist As New List(Of String)

    Public Function GetAllSymbolNames() As String()
        ' The shared list is cleared before each collection. ToArray returns a new array, so the
        ' caller's result is not affected by the next call.
        nmlist.Clear()
        WatchGridControl.Rows.ForEach(AddressOf AddSymbolToNameList, True)
        Return nmlist.ToArray
    End Function
    Private Sub UpdateAllDebugWatchListSymbol(ByVal row As WatchValueRow)
        ' With no studio, no build output or no simulator the row is left as it was.
        If Ctlr Is Nothing Then
            Return
        End If
        Dim debugbuild As IBuildOutput = Ctlr.LastBuildOutput
        If debugbuild Is Nothing Then
            Return
        End If
        Dim sim As MCS51ExtendedSimulator = Ctlr.Debugger.Simulator
        If sim Is Nothing Then
            Exit Sub
        End If
        Dim symbols As DebugSymbolLookupTable = debugbuild.DebugSymbols
        Dim sym As DebugSymbol

        ' A name with no debug symbol loses its word length and symbol, so a later value edit is
        ' not written back to the simulator.
        If symbols.ContainsKey(row.Name) = False Then
            row.SetWordLength(WordLength.None)
            row.SetSymbol(Nothing)
            Exit Sub
        End If

        sym = symbols(row.Name)
        Dim value As Integer = sim.GetCurrentValue(sym)

        row.SetWordLength(sym.WordLength)
        If row.GetWordLength = WordLength.Byte Then
            If sym.IsBitaddressable Then
                Dim msym As MemorySymbol = TryCast(sym, MemorySymbol)
                If msym IsNot Nothing Then
                    Dim bit As Integer = Expression.CalculateBitNumber(msym.Address, 0)
                    ' Subrows are walked from last to first, and subrow i gets bit + (Count - 1) -
                    ' i, so the top subrow shows the highest bit. With 8 subrows, i = 7 gets bit +
                    ' 0 and i = 0 gets bit + 7.
                    For i As Integer = row.SubRows.Count - 1 To 0 Step -1
                        Dim name As String = symbols.GetNamesForBit(bit + (row.SubRows.Count - 1) - i)
                        ' A bit with no name in the debug symbols shows the NOT_DEFINED text
                        ' instead of an empty cell.
                        If name.Length = 0 Then
                            name = StringProvider.Strings.Assembler.NOT_DEFINED
                        End If
                        If row.SubRows(i).Cells.Count > 0 AndAlso TypeOf row.SubRows(i).Cells(0) Is FastTextCell Then
                            Dim cell As FastTextCell = TryCast(row.SubRows(i).Cells(0), FastTextCell)
                            cell.Text = name
                        End If
                    Next
                End If
            Else
                For i As Integer = row.SubRows.Count - 1 To 0 Step -1
                    If row.SubRows(i).Cells.Count > 0 AndAlso TypeOf row.SubRows(i).Cells(0) Is FastTextCell Then
                        Dim cell As FastTextCell = TryCast(row.SubRows(i).Cells(0), FastTextCell)
                        cell.Text = StringProvider.Strings.Assembler.NOT_BITADDRESSABLE
                    End If
                Next
            End If
        End If

        row.Value = value
        row.SetSymbol(sym)

        If sym.SegmentType = MemorySegment.SegData Then
            If sym.WordLength = WordLength.Byte Then
                row.SetComment("Data")
            ElseIf sym.WordLength = WordLength.Word Then
                row.SetComment("Data")
            End If
        ElseIf sym.SegmentType = MemorySegment.SegXData Then
            row.SetComment("XData")
        End If

        row.UpdateLabel(sym.AddressString, Not sym.IsBitaddressable)
    End Sub

#End Region
    Public Sub UpdateAllSymbols()
        If Ctlr Is Nothing Then
            Return
        End If
        WatchGridControl.Rows.ForEach(Of WatchValueRow)(AddressOf UpdateAllDebugWatchListSymbol, True)
    End Sub


    Private Sub ButtonItem1_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonItem1.Activate
        UpdateAllSymbols()
    End Sub

    Private Sub ToBeSHowFullGridChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SelectGridLineButton.Activate
        ' The button checks only the horizontal lines. The image set in Watchgrid_GridLinesChanged
        ' also reflects the full grid and vertical-line settings.
        WatchGridControl.ShowHorizontalGridLines = Not WatchGridControl.ShowHorizontalGridLines
        SelectGridLineButton.Checked = WatchGridControl.ShowHorizontalGridLines
    End Sub

    Private Sub Watchgrid_GridLinesChanged(ByVal sender As Object, ByVal e As EventArgs) Handles WatchGridControl.GridLinesChanged
        If WatchGridControl.ShowFullGrid Then
            SelectGridLineButton.Image = My.Resources.table_show_all_lines_16x16_32
        Else
            If WatchGridControl.ShowHorizontalGridLines Then
                SelectGridLineButton.Image = My.Resources.table_show_row_lines_16x16_32
            ElseIf WatchGridControl.ShowVerticalGridLines Then
                SelectGridLineButton.Image = My.Resources.table_show_col_lines_16x16_32
            Else
                SelectGridLineButton.Image = My.Resources.table_show_no_lines_16x16_32
            End If
        End If
    End Sub


    'Allows delayed starting of editing a symbol after a row has been created
    Dim rowToBeEdited As FastRow

    ''' <summary>
    ''' Starts editing of a row by setting a delayed event through a timer.
    ''' </summary>
    ''' <param name="row"></param>
    ''' <remarks></remarks>
    Private Sub StartDelayedEditorForRow(ByVal row As FastRow)
        rowToBeEdited = row
        EditTimer.Start()
    End Sub

    ''' <summary>
    ''' The edit starts only if the new row is still selected and focused when the timer ticks, so
    ''' any selection change in between cancels it.
    ''' </summary>
    Private Sub EditTimerFinished(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditTimer.Tick
        'Stop the timer
        EditTimer.Stop()
        'Start editing of the symbol when the  row is still valid
        If WatchGridControl.SelectedAndFocusedRow Is rowToBeEdited Then
            rowToBeEdited.StartEditor(Nothing)
        End If
    End Sub
End Class


End Namespace
