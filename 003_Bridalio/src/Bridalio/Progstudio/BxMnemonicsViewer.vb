Imports Bridalio.Localizer

Namespace Bridalio.Progstudio
Public Class BxMnemonicsViewer
    Implements ILanguageObserver

    Private _viewerData As BxMnemonicsViewerData
    Private _itemComparer As BxMnemonicsViewerItemComparer
    Private _dataLoader As BxMnemonicsViewerDataLoader

    'Aktualisiert das Window manuell:
    '   Aufgrund eines (vermutlich) falsch gezeichneten SplitContainers
    '   werden die ListView-Spalten initial nicht korrekt angepasst.
    Private Sub ViewerResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' This reserves 20 pixels, plus another 20 when the vertical scroll bar is shown.
        Dim availableWidth As Integer = Me.ClientSize.Width - 20

        If Me.VerticalScroll.Visible Then
            availableWidth -= 20
        End If

        ' This freezes drawing of the list view until LockWindowUpdate is called with zero at the
        ' end, so every path through this method has to reach that call.
        Interop.NativeMethods.LockWindowUpdate(CInt(listView.Handle))

        listView.SuspendLayout()
        listView.BeginUpdate()

        Dim colWidth0 As Integer = CInt(availableWidth * 0.2)
        Dim colWidth1 As Integer = CInt(availableWidth * 0.2)
        Dim colWidth2 As Integer = CInt(availableWidth * 0.2)
        Dim colWidth3 As Integer = availableWidth - colWidth0 - colWidth1 - colWidth2 - 1

        Me.columnHexcode.Width = colWidth0
        ' The instruction column takes the remainder, so it is the widest. For example, a client
        ' width of 300 gives 280 available, 56 for each of the other three columns, and 280 - 168
        ' - 1 = 111 here.
        Me.columnInstruction.Width = colWidth3
        Me.columnBytes.Width = colWidth1
        Me.columnCycles.Width = colWidth2

        listView.EndUpdate()
        listView.ResumeLayout()

        Interop.NativeMethods.LockWindowUpdate(CInt(IntPtr.Zero))
    End Sub

    Public Sub New()
        '# Init user control components
        InitializeComponent()

        '# Modify control
        Me._viewerData = New BxMnemonicsViewerData(Me)
        ' This keeps the button state in line with the ShowGroups value set in the designer.
        Me.buttonGrouping.Checked = Me.listView.ShowGroups

        '# Init private vars
        Me._dataLoader = New BxMnemonicsViewerDataLoader(Me)
        Me._itemComparer = New BxMnemonicsViewerItemComparer()

        '# Assign list view itemcomparer
        Me.listView.ListViewItemSorter = Me._itemComparer

        '# Add to language-change notifier
        StringProvider.AddLanguageObserver(Me)
    End Sub

    Private Sub ButtonGroupingActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonGrouping.Activate
        Me.listView.ShowGroups = Not Me.listView.ShowGroups
        Me.buttonGrouping.Checked = Me.listView.ShowGroups
    End Sub

    Private Sub ListViewColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles listView.ColumnClick
        Me.listView.BeginUpdate()

        ' Clicking the sorted column again reverses the direction, and a new column always starts
        ' ascending. The index must be stored only after this comparison.
        If Me._itemComparer.ColumnIndex = e.Column Then
            Me._itemComparer.Asc = Not Me._itemComparer.Asc
        Else
            Me._itemComparer.Asc = True
        End If

        Me._itemComparer.ColumnIndex = e.Column
        Me.listView.Sort()

        Me.listView.EndUpdate()
    End Sub

#Region "ILanguageObserver Member"
    Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
        Me.buttonGrouping.ToolTipText = StringProvider.Strings.Items.GroupItems
        Me.columnHexcode.Text = StringProvider.Strings.Numbers.Format.Hexcode
        Me.columnBytes.Text = StringProvider.Strings.Common.Bytes
        Me.columnCycles.Text = StringProvider.Strings.Microcontroller.Cycles
        Me.columnInstruction.Text = StringProvider.Strings.Microcontroller.Instruction

        ' These indexes follow the order in which the designer adds the groups, so reordering them
        ' there swaps the headers.
        Me.listView.Groups(0).Header = StringProvider.Strings.Microcontroller.ProgramBranching
        Me.listView.Groups(1).Header = StringProvider.Strings.Microcontroller.LogicalInstructions
        Me.listView.Groups(2).Header = StringProvider.Strings.Microcontroller.ArithmeticInstructions
        Me.listView.Groups(3).Header = StringProvider.Strings.Microcontroller.BitManipulation
        Me.listView.Groups(4).Header = StringProvider.Strings.Microcontroller.DataTransfer

        'relode selection
        Me.ListViewSelectedIndexChanged(Me, EventArgs.Empty)
    End Sub
#End Region

    Private Sub ListViewSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listView.SelectedIndexChanged
        ' With nothing selected, the description box keeps its previous text.
        If Me.listView.SelectedIndices.Count > 0 Then
            Dim ActiveRtfDoc As String = Me._dataLoader.GetRtfFileForCurrentSelection(System.Globalization.CultureInfo.CurrentCulture)

            If Not String.IsNullOrEmpty(ActiveRtfDoc) Then
                Try
                    Me._descriptionBox.LoadFile(ActiveRtfDoc)
                Catch ex As System.IO.IOException
                    Me._descriptionBox.Text = StringProvider.Strings.Files.Messages.CantFindFile + ActiveRtfDoc
                Catch ex As ArgumentException
                    Me._descriptionBox.Text = StringProvider.Strings.Files.Messages.BadFileFormat
                End Try
            Else
                Me._descriptionBox.Text = String.Empty
            End If
        End If
    End Sub
End Class
End Namespace
