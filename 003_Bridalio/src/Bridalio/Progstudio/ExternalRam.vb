Imports System.IO
Imports Bridalio.Windows.Forms
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Localizer
Imports Bridalio.Windows.Forms.Cells
Imports TD.SandBar
Imports Bridalio.Windows.Forms.Rows

Namespace Bridalio.Progstudio
Public Class ExternalRam
    Implements ILanguageObserver

    Public Property ProgStudio As BxProgStudio

    Public Sub New()

        InitializeComponent()
        Me.Dock = DockStyle.Fill
        buildGrid()

    End Sub

    Public Sub ForceMemoryUpdate()
        ' ProgStudio must be assigned before the memory can be refreshed.
        If ProgStudio Is Nothing Then
            Throw New NotSupportedException("Keine progstudio Instanz verfügbar")
        End If

        ' Without a running simulator, the grid is left unchanged and no error is raised.
        If ProgStudio.Debugger.Simulator Is Nothing Then Return

        Dim sim As MCS51Simulator = ProgStudio.Debugger.Simulator
        Dim i = 0
        ' Row order and cell order must match address order: i counts only the integer cells, so
        ' the address cell is skipped and the n-th byte cell is shown as memory byte n.
        For Each r As FastRow In FastGrid1.Rows
            For Each cell As AbstractCell In r.Cells
                Dim c = TryCast(cell, FastIntegerCell)
                If c IsNot Nothing Then
                    ' Only assigns when the value differs, so cells that already match are left
                    ' untouched.
                    If c.Value <> sim.Memory.ExternalSegment(i) Then
                        c.Value = sim.Memory.ExternalSegment(i)
                    End If
                    i = i + 1
                End If
            Next
        Next
    End Sub

    Private Sub buildGrid()

        FastGrid1.BeginUpdate()
        ' 8192 rows of 8 cells cover 65536 bytes. For example, i = 3 gives a row whose cells carry
        ' addresses 24 to 31.
        For i = 0 To 8191
            FastGrid1.Rows.Add(buildrow(i * 8))
        Next
        FastGrid1.EndUpdate()
    End Sub

    Private Sub valuechanged(ByVal sender As Object, ByVal e As Bridalio.Windows.Forms.Cells.FastBinCellValueChangedEventArgs)

    End Sub


    Private Function buildrow(ByVal col As Integer) As FastRow

        Dim row = New FastRow()
        Dim addresscell = New FastTextCell()
        addresscell.Text = "$" & col.ToString("X4")
        addresscell.Readonly = True
        row.Cells.Add(addresscell)

        For i = 0 To 7
            Dim cell = New FastIntegerCell(FastIntegerCell.WordDataLength._8Bit)
            cell.Value = 0
            ' The Tag holds the absolute memory address that an edit is written back to. It must
            ' agree with the index order used in ForceMemoryUpdate.
            cell.Tag = col + i
            cell.Base = BxNumberBase.Hexadecimal
            AddHandler cell.ValueChanged, AddressOf valuechanged
            row.Cells.Add(cell)
        Next
        Return row
    End Function


    Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
        BtnBin.ToolTipText = StringProvider.Strings.Numbers.Base.DisplayBinNumbers
        BtnDec.ToolTipText = StringProvider.Strings.Numbers.Base.DisplayDecNumbers
        BtnHex.ToolTipText = StringProvider.Strings.Numbers.Base.DisplayHexNumbers

        ' Column "Adresse" anpassen
        FastGrid1.Columns(0).Text = StringProvider.Strings.Common.Address

    End Sub

    Public Property NumberBase As BxNumberBase
        Get
            ' Dec is the fallback when neither Bin nor Hex is checked.
            Dim num As BxNumberBase = BxNumberBase.Decimal

            If BtnBin.Checked Then
                num = BxNumberBase.Binary
            ElseIf BtnHex.Checked Then
                num = BxNumberBase.Hexadecimal
            End If
            Return num
        End Get
        Set(ByVal base As BxNumberBase)

            Select Case base
                Case BxNumberBase.Binary
                    BtnBin_Activate(BtnBin, EventArgs.Empty)

                Case BxNumberBase.Decimal
                    ' The setter goes through the shared click handler, which picks the base from
                    ' the button passed as sender.
                    BtnBin_Activate(BtnDec, EventArgs.Empty)

                Case BxNumberBase.Hexadecimal
                    BtnBin_Activate(BtnHex, EventArgs.Empty)
            End Select
        End Set
    End Property
    Private Sub BtnBin_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDec.Activate, BtnHex.Activate, BtnBin.Activate

        ' All buttons are cleared first so exactly one ends up checked. With any other sender none
        ' stays checked, and NumberBase then reads as Dec.
        BtnBin.Checked = False
        BtnDec.Checked = False
        BtnHex.Checked = False

        If sender Is BtnBin Then
            changenumberbases(BxNumberBase.Binary)
            BtnBin.Checked = True
        ElseIf sender Is BtnDec Then
            changenumberbases(BxNumberBase.Decimal)
            BtnDec.Checked = True
        ElseIf sender Is BtnHex Then
            changenumberbases(BxNumberBase.Hexadecimal)
            BtnHex.Checked = True
        End If

    End Sub

    Private Sub changenumberbases(ByVal base As BxNumberBase)
        FastGrid1.BeginUpdate()

        Dim c As Cursor = Cursor
        Me.Cursor = Cursors.WaitCursor

        For Each row As FastRow In FastGrid1.Rows
            For Each cell As FastTextCell In row.Cells
                Dim numberCell = TryCast(cell, FastIntegerCell)
                If numberCell IsNot Nothing Then
                    numberCell.Base = base
                End If
            Next
        Next

        Me.Cursor = c
        FastGrid1.EndUpdate()
    End Sub

    Private Sub FastGrid1_CellTextEditFinished(sender As System.Object, e As Bridalio.Windows.Forms.Cells.CellTextEventArgs) Handles FastGrid1.CellTextEditFinished
        Dim cell As FastIntegerCell = TryCast(e.Cell, FastIntegerCell)
        If cell Is Nothing Then Return

        ' The simulator is found through the hosting form, not the ProgStudio property. If the
        ' control is not hosted in a BxProgStudio, the edit stays in the grid only.
        Dim studio = TryCast(TopLevelControl, BxProgStudio)


        If studio IsNot Nothing Then
            Dim sim = studio.Debugger.Simulator
            If sim IsNot Nothing Then
                ' Masking to the low 8 bits keeps CByte in range. For example, &H1FF is stored as
                ' &HFF instead of overflowing.
                sim.Memory.ExternalSegment(CInt(e.Cell.Tag)) = CByte(cell.Value And &HFF)
            End If
        End If
    End Sub
    Private Sub DropDownMenuItem1_BeforePopup(ByVal sender As Object, ByVal e As MenuPopupEventArgs) Handles DropDownMenuItem1.BeforePopup
        ' Start options are enabled only when a project with an active system exists. The handlers
        ' below rely on this to reach the project.
        OnDebuggerStartMenu.Enabled = If(ProgStudio.Projectmanager1.Project IsNot Nothing AndAlso ProgStudio.Projectmanager1.Project.GetActiveSystem() IsNot Nothing, 1, 0) <> 0
    End Sub

    Private Sub EraseChipBtn_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles EraseChipBtn.Activate
        ' The grid only picks up memory changes through ForceMemoryUpdate, so it is refreshed
        ' right after the reset.
        ProgStudio.Debugger.Simulator.Memory.ExternalSegment.Reset()
        ForceMemoryUpdate()
    End Sub

    Private Sub RefreshBtn_Activate(sender As System.Object, e As System.EventArgs) Handles RefreshBtn.Activate
        ForceMemoryUpdate()
    End Sub

    Private Sub DropDownMenuItem1_Activate(sender As System.Object, e As System.EventArgs) Handles DropDownMenuItem1.Activate
        ' Clicking the gear item itself opens its menu.
        DropDownMenuItem1.Show()
    End Sub

    Private Sub SaveBtn_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveBtn.Activate
        Using d = New SaveFileDialog()
            d.Filter = StringProvider.Strings.Files.Filter.HexeditorFiles
            If d.ShowDialog() = DialogResult.OK Then
                ' 8 * 8192 = 65536 bytes, the whole external segment.
                Dim buf = New Byte(8 * 8192 - 1) {}
                ProgStudio.Debugger.Simulator.Memory.ExternalSegment.CopyTo(0, buf, 0, buf.Length)
                BxFileIO.SaveFile(d.FileName, HexFileFormat.Intel, buf, -1, 32)
            End If
        End Using
    End Sub


    Public Sub LoadData(filePath As String)
        Try
            Dim buf = New Byte(8 * 8192 - 1) {}
            ' The buffer starts as a copy of the current memory before the file is read into it.
            ProgStudio.Debugger.Simulator.Memory.ExternalSegment.CopyTo(0, buf, 0, buf.Length)

            BxFileIO.LoadFile(filePath, HexFileFormat.Intel, buf, 0, True, -1, 65535, 0)

            ' Das Array wird auf eine größe von 8 * 8192 = 65536 Bytes erweitert
            ReDim Preserve buf(64 * 1024 - 1)

            ' Lade die Datei
            ProgStudio.Debugger.Simulator.Memory.ExternalSegment.CopyFrom(buf, 0, 0, buf.Length)

            ' Daten neu laden
            ForceMemoryUpdate()
        Catch ex As System.Exception
            ' Any failure, including a missing simulator or an unreadable file, ends here and only
            ' shows a message.
            MsgBox(StringProvider.Strings.Device.CannotInitializeXData)
        End Try

    End Sub
    Private Sub LoadBtn_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadBtn.Activate
        Using d = New OpenFileDialog()
            d.Filter = StringProvider.Strings.Files.Filter.HexeditorFiles
            If d.ShowDialog() = DialogResult.OK Then
                LoadData(d.FileName)
            End If
        End Using
    End Sub


    Private Sub DeleteChipOnStartBtn_Activate(sender As System.Object, e As System.EventArgs) Handles DeleteChipOnStartBtn.Activate
        Dim s As Systemnode = ProgStudio.Projectmanager1.Project.GetActiveSystem()
        s.Config.UseXDataInitializationFile = False
        ProgStudio.Projectmanager1.SaveProject()
    End Sub

    Private Sub LoadFileOnDebuggerStartBtn_Activate(sender As System.Object, e As System.EventArgs) Handles LoadFileOnDebuggerStartBtn.Activate
        Using d = New OpenFileDialog()
            d.Filter = StringProvider.Strings.Files.Filter.HexeditorFiles

            Dim s As Systemnode = ProgStudio.Projectmanager1.Project.GetActiveSystem()

            ' The last directory is reused only while the stored file still exists.
            If s.Config.XDataInitializationFile IsNot Nothing AndAlso File.Exists(s.Config.XDataInitializationFile) Then
                d.InitialDirectory = Path.GetDirectoryName(s.Config.XDataInitializationFile)
            End If

            If d.ShowDialog() = DialogResult.OK Then
                s.Config.XDataInitializationFile = d.FileName
                s.Config.UseXDataInitializationFile = True
                ProgStudio.Projectmanager1.SaveProject()
            End If
        End Using
    End Sub

    Private Sub OnDebuggerStartMenu_BeforePopup(sender As System.Object, e As TD.SandBar.MenuPopupEventArgs) Handles OnDebuggerStartMenu.BeforePopup

        Dim s As Systemnode = ProgStudio.Projectmanager1.Project.GetActiveSystem()
        If s IsNot Nothing Then
            ' Both checks come from one flag, so exactly one start option is shown as checked.
            LoadFileOnDebuggerStartBtn.Checked = s.Config.UseXDataInitializationFile
            DeleteChipOnStartBtn.Checked = Not s.Config.UseXDataInitializationFile

            If Not String.IsNullOrEmpty(s.Config.XDataInitializationFile) Then
                ' Long paths are shortened to 40 characters for the menu text.
                LoadFileOnDebuggerStartBtn.Text = BxPathUtility.ShortenPath(s.Config.XDataInitializationFile, 40)
            Else
                LoadFileOnDebuggerStartBtn.Text = StringProvider.Strings.Files.LoadFile
            End If
        End If
    End Sub
End Class
End Namespace
