Imports Bridalio.Compiler
Imports ActiproSoftware.SyntaxEditor

Namespace Bridalio.Progstudio
Public Class ErrorList
    Implements Bridalio.Localizer.ILanguageObserver

    Private Const IMAGEINDEXNONE As Integer = 0

#Region "Events"

    Public Event AllEntryCountChanged As EventHandler
#End Region

#Region "Properties and Member"

    Public ReadOnly Property ProgStudio() As BxProgStudio
        Get
            ' This is Nothing when the control is not hosted in a BxProgStudio. Callers such as
            ' the double-click handler check for that.
            Return TryCast(TopLevelControl, BxProgStudio)
        End Get
    End Property

    ''' <summary>
    ''' Indexed by entry type, 0 to 3. Errorcount, WarningsCount and MessagesCount read slots 1 to
    ''' 3.
    ''' </summary>
    Private counters As Integer() = New Integer(3) {}

    Private AllItems As List(Of ListViewItem) = New List(Of ListViewItem)
    Private ViewMask As Boolean() = New Boolean(3) {}
    Private BlockDoEevents As Boolean

    Private myAllEntryCount As Integer

    Public Property AllEntryCount As Integer
        Get
            Return myAllEntryCount
        End Get
        Private Set(ByVal value As Integer)
            ' AllEntryCountChanged is raised only when the value actually changes.
            If value <> myAllEntryCount Then
                myAllEntryCount = value
                RaiseEvent AllEntryCountChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    Public ReadOnly Property Errorcount As Integer
        Get
            Return counters(1)
        End Get
    End Property

    Public ReadOnly Property WarningsCount As Integer
        Get
            Return counters(2)
        End Get
    End Property

    Public ReadOnly Property MessagesCount As Integer
        Get
            Return counters(3)
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Mouse down auf die Button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolCommand(ByVal sender As Object, ByVal e As EventArgs) Handles BtnWarning.Activate, BtnMessages.Activate, BtnErrors.Activate

        Dim ButtonItem As TD.SandBar.ButtonItem = TryCast(sender, TD.SandBar.ButtonItem)
        If ButtonItem IsNot Nothing Then
            ' The button's checked state is flipped first, and the matching ViewMask slot then
            ' copies it.
            ButtonItem.Checked = Not ButtonItem.Checked
        End If
        If sender Is BtnErrors Then
            ViewMask(1) = BtnErrors.Checked
        ElseIf sender Is BtnWarning Then
            ViewMask(2) = BtnWarning.Checked
        ElseIf sender Is BtnMessages Then
            ViewMask(3) = BtnMessages.Checked
        End If
        ListView1.BeginUpdate()
        ' The view is refilled from AllItems instead of adding or removing single items, which
        ' keeps the entries in the order they were added.
        ListView1.Items.Clear()
        Dim I As ListViewItem
        For Each I In AllItems
            If ViewMask(I.ImageIndex) Then
                ListView1.Items.Add(I)
            End If
        Next I
        ListView1.EndUpdate()
        UpdateTotalCount()
    End Sub

    ''' <summary>
    ''' Errorlist leeren
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearAllEntrys()
        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        For I As Integer = 0 To counters.Length - 1

            counters(I) = 0
            AllItems.Clear()
        Next
        UpdateHeader()
        ListView1.EndUpdate()
        UpdateTotalCount()
    End Sub

    ''' <summary>
    ''' Update the toolbar button texts
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateHeader()
        BtnErrors.Text = String.Format(Bridalio.Localizer.StringProvider.Strings.Windows.Errors.XErrors, counters(1))
        BtnWarning.Text = String.Format(Bridalio.Localizer.StringProvider.Strings.Windows.Errors.XWarnings, counters(2))
        BtnMessages.Text = String.Format(Bridalio.Localizer.StringProvider.Strings.Windows.Errors.XMessages, counters(3))
    End Sub

    ''' <summary>
    ''' Add Items to List
    ''' </summary>
    ''' <param name="item"></param>
    ''' <remarks>do not use the items, they will be destroyed after compile</remarks>
    Public Sub AddItem(ByVal item As BxCompilerErrorItem, systemname As String)

        Dim l As String = String.Empty
        Dim r As String = String.Empty
        If item.Line >= 0 Then
            l = item.Line.ToString()
        End If
        If item.Column >= 0 Then
            r = item.Column.ToString()
        End If
        AddItem(item.ErrorType, item.Description, item.FilePath, l, r, systemname)
    End Sub

    ''' <summary>
    ''' add Entry to Errorlist
    ''' </summary>
    ''' <param name="entryTyp">one off BxErrorType (Error, Warning,...)</param>
    ''' <param name="description">Description-Text</param>
    ''' <param name="filePath">Filename</param>
    ''' <param name="lineNumber">linenumber (without "Line")</param>
    ''' <param name="columnNumber">row (without "Char")</param>
    ''' <param name="systemName">SystemName Text</param>
    ''' <remarks></remarks>
    Public Sub AddItem(ByVal entryTyp As BxErrorType, ByVal description As String, ByVal filePath As String, ByVal lineNumber As String, ByVal columnNumber As String, ByVal systemName As String)

        ' Counters are indexed by the entry type, so BxErrorType values must fall within 0 to 3.
        ' The new count also becomes the item's running number within its kind, so the third
        ' warning shows "3".
        counters(CInt(entryTyp)) += 1
        ' In each case, a new listview item will be created 
        '  only the suffix is the picture (the image index) changed
        ' we create in each case a listviewItem which is allocated to the error list
        ' Supply of the list view Item, then if necessary added according to the mask view
        Dim litem As ListViewItem
        Dim s As String() = New String() {"", CStr(counters(CInt(entryTyp))), description, filePath, If(lineNumber = "", "", CStr(CDbl(lineNumber) + Bridalio.Software.Settings.ProgStudio.SourceEditor.LineNumberBase)), columnNumber, systemName}
        ' The image index equals the entry type. ToolCommand and UpdateTotalCount read it back as
        ' the index into ViewMask.
        litem = New ListViewItem(s, CInt(entryTyp))
        ' AllItems keeps every entry regardless of the filter, so toggling a kind can rebuild the
        ' visible list in its original order.
        AllItems.Add(litem)
        If ViewMask(CInt(entryTyp)) Then
            ListView1.Items.Add(litem)
        End If
        If Not BlockDoEevents Then
            UpdateHeader()
        End If
        UpdateTotalCount()

    End Sub


    Public Sub AddRange(ByVal list As BxCompilerErrorList, ByVal sys As Systemnode)
        Dim errorcounter As Integer
        ListView1.BeginUpdate()
        For Each item As BxCompilerErrorItem In list
            ' When the system is configured to hide warnings, they are neither counted nor stored,
            ' so re-enabling the filter cannot bring them back.
            If sys.Config.DoNotShowWarnings Then
                If item.IsWarning Then Continue For
            End If
            If item.IsError Then errorcounter += 1
            AddItem(item, sys.Name)
            ' The check runs after the item is added, so at most 101 errors are taken from one
            ' list. Everything after that point is dropped, warnings and messages included.
            If errorcounter > 100 Then Exit For
        Next
        ListView1.EndUpdate()
        UpdateTotalCount()
    End Sub

    ''' <summary>
    ''' set in updatestatus while compiling
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Beginupdate()
        ListView1.BeginUpdate()
        ' While set, AddItem skips the header refresh for each item, and EndUpdate refreshes it
        ' once. UpdateTotalCount still runs for every added item.
        BlockDoEevents = True

    End Sub

    ''' <summary>
    ''' set in updatestatus after compiling
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EndUpdate()
        ListView1.EndUpdate()
        BlockDoEevents = False
        UpdateHeader()
    End Sub


    Private Sub ListViewItemDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListView1.MouseDoubleClick
        Dim hti As ListViewHitTestInfo = ListView1.HitTest(e.Location)
        If hti.Item IsNot Nothing Then

            Dim studio As BxProgStudio = Me.ProgStudio
            If studio IsNot Nothing Then
                Dim filename As String = hti.Item.SubItems(3).Text
                ' The file column must hold a path that exists. Otherwise the double-click does
                ' nothing.
                If System.IO.File.Exists(filename) Then
                    studio.Projectmanager1.OpenFile(filename, CType(3, TD.SandDock.WindowOpenMethod))

                    Dim editor As BxSourceEditor = studio.EditorInfo.ActiveSourceEditor
                    If editor IsNot Nothing Then
                        Dim lineText As String = hti.Item.SubItems(4).Text
                        Dim lineNumber As Integer = -1
                        If lineText <> "" Then
                            lineNumber = CInt(lineText) - Bridalio.Software.Settings.ProgStudio.SourceEditor.LineNumberBase
                        End If
                        If lineNumber >= 0 Then
                            Dim wordNumber As Integer
                            Dim line As DocumentLine
                            Dim columnNumber As String = hti.Item.SubItems(5).Text
                            If columnNumber = "" Then columnNumber = "0"
                            Try
                                ' A line beyond the document throws here. The caret then goes to
                                ' the start of the document instead. The column is clipped to the
                                ' line length, and an empty column means column 0.
                                line = editor.Lines(lineNumber)
                                wordNumber = Math.Min(CInt(columnNumber), line.Length)
                            Catch Argex As ArgumentOutOfRangeException
                                lineNumber = 0
                                wordNumber = 0
                            End Try
                            editor.Caret.Offset = editor.PositionToOffset(New Position(lineNumber, wordNumber))
                            editor.SelectedView.ScrollToCaret()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#Region "Create (Constructor / Destructor)"

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim I As Integer
        ' All kinds start visible, which matches the toolbar buttons being checked in the
        ' designer.
        For I = 0 To ViewMask.Length - 1
            ViewMask(I) = True
        Next
        Bridalio.Localizer.StringProvider.AddLanguageObserver(Me)
        ContextMenuStrip1.Renderer = New Bridalio.Windows.Forms.BxToolStripRenderer()
    End Sub

#End Region

#Region "Language"

    Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
        UpdateHeader()
        ColDescription.Text = Bridalio.Localizer.StringProvider.Strings.Common.Description
        ColFile.Text = Bridalio.Localizer.StringProvider.Strings.Files.File
        ColLine.Text = Bridalio.Localizer.StringProvider.Strings.Common.Line
        ColCharacter.Text = Bridalio.Localizer.StringProvider.Strings.Common.Column
        ColSystem.Text = Bridalio.Localizer.StringProvider.Strings.ProjectManager.System

    End Sub

#End Region

#Region "private Helper"

    Private Sub UpdateTotalCount()
        Dim i As Integer
        Dim value As Integer = 0
        For i = 0 To counters.GetUpperBound(0)
            ' Only kinds currently visible are summed, so AllEntryCount follows the filter, not
            ' the total number of stored entries.
            If ViewMask(i) Then
                value += counters(i)
            End If
        Next i
        Me.AllEntryCount = value
    End Sub

#End Region

#Region "Kontextmenü"

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' Copy needs a selection, and Select All needs at least one visible item.
        CopyButton.Enabled = (ListView1.SelectedIndices.Count > 0)
        SelectAllButton.Enabled = ListView1.Items.Count > 0
    End Sub

#End Region

#Region "API"
    Private Declare Auto Function ShowScrollBar Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal wBar As Integer, ByVal bShow As Boolean) As Boolean
    Private Sub ListView1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Resize
        System.Threading.Thread.Sleep(100)
        Application.DoEvents()
    End Sub

#End Region

#Region "Resize Field Description"
    Public Sub AutoSizeDescriptionColumn()
        Dim beginRight As Integer = Me.ListView1.Width
        Dim sumFixWidth As Integer = 0
        For Each col As ColumnHeader In Me.ListView1.Columns
            sumFixWidth += col.Width
        Next
        sumFixWidth -= Me.ColDescription.Width
        ' The description column takes the remaining width. With a list 763 wide and the other
        ' columns totalling 410, it becomes 352. If 20 pixels or fewer remain, it falls back to a
        ' width of 20.
        If beginRight > sumFixWidth + 20 Then
            Me.ColDescription.Width = beginRight - sumFixWidth - 1
        Else
            Me.ColDescription.Width = 20
        End If
    End Sub

#End Region

#Region "Copy"

    Private Sub CopyToClipboard(ByVal sender As Object, ByVal e As EventArgs) Handles CopyButton.Click
        Dim builder As New System.Text.StringBuilder()
        Dim widthColDescription As Integer = 10
        Dim widthColFile As Integer = 10
        For Each selected As ListViewItem In ListView1.SelectedItems
            ' Description and file are padded to the longest selected value, at least 10
            ' characters, so the copied rows line up in columns.
            widthColDescription = Math.Max(widthColDescription, selected.SubItems(2).Text.Length)
            widthColFile = Math.Max(widthColFile, selected.SubItems(3).Text.Length)
        Next
        Dim prefix As String = ""
        For Each selected As ListViewItem In ListView1.SelectedItems
            Select Case selected.ImageIndex
                Case 1
                    prefix = "Err"
                Case 2
                    prefix = "Wrn"
                Case 3
                    prefix = "Msg"
            End Select
            ' The running number is right-aligned to 4 characters, so "7" becomes "   7".
            builder.AppendLine(prefix + String.Format("{0} {1} {2} {3} {4}", RSet(selected.SubItems(1).Text, 4), LSet(selected.SubItems(2).Text, widthColDescription), LSet(selected.SubItems(3).Text, widthColFile), selected.SubItems(4).Text, selected.SubItems(5).Text, " "))
        Next
        Clipboard.SetText(builder.ToString)
    End Sub

    Private Sub SelectAll(ByVal sender As Object, ByVal e As EventArgs) Handles SelectAllButton.Click
        ' The selection is cleared first, so each index is added exactly once.
        ListView1.SelectedIndices.Clear()
        Dim i As Integer

        For i = 0 To ListView1.Items.Count - 1
            ListView1.SelectedIndices.Add(i)
        Next
    End Sub
#End Region
End Class
End Namespace
