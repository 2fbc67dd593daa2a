Imports Bridalio.Localizer
Imports Bridalio.Hardware
Imports Bridalio.Windows.Forms.Cells
Imports Bridalio.Shared.BxExceptions
Imports Bridalio.Shared.Interfaces
Imports Bridalio.Windows.Forms.Rows
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Shared


Namespace Bridalio.Progstudio
Partial Public Class RamList
    Implements ILanguageObserver


    ''' <summary>
    ''' Returns the host set by the caller. ForceMemoryUpdate needs it, but cell edits find their
    ''' host through TopLevelControl instead.
    ''' </summary>
    Public Property ProgStudio() As BxProgStudio
        Get
            Return Me.progStudioField
        End Get
        Set(ByVal value As BxProgStudio)
            If Not Me.progStudioField Is value Then
                Me.progStudioField = value
            End If
        End Set
    End Property
    Private progStudioField As BxProgStudio

    Public Sub New()

        ' Dieser Aufruf ist für Windows-Formular-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie jegliche Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        AddRams()
        ' Replaces the designer's column headers with the localized texts.
        LanguageChanged(Me)
    End Sub

    Public Property NumberBase() As BxTypes.BxNumberBase
        Get
            If BtnBin.Checked = True Then Return BxTypes.BxNumberBase.Binary
            If BtnDec.Checked = True Then Return BxTypes.BxNumberBase.Decimal
            If BtnHex.Checked = True Then Return BxTypes.BxNumberBase.Hexadecimal

            ' Only reached when no base button is checked.
            Return BxTypes.BxNumberBase.Decimal ' Dummy Return
        End Get
        Set(ByVal value As BxTypes.BxNumberBase)
            Select Case value
                Case BxTypes.BxNumberBase.Binary
                    BtnBin.Checked = True
                    BtnDec.Checked = False
                    BtnHex.Checked = False
                    Exit Select
                Case BxTypes.BxNumberBase.Decimal
                    BtnBin.Checked = False
                    BtnDec.Checked = True
                    BtnHex.Checked = False
                    Exit Select
                Case BxTypes.BxNumberBase.Hexadecimal
                    BtnBin.Checked = False
                    BtnDec.Checked = False
                    BtnHex.Checked = True
                    Exit Select
            End Select

            ' Runs for every value; a value that matches no case leaves the buttons unchanged but
            ' still goes to the cells.
            UpdateNumberBase(value)
        End Set
    End Property

    Public Sub ForceMemoryUpdate()
        ' The panel can only read memory once a host has been assigned.
        If Me.ProgStudio Is Nothing Then Throw New NotSupportedException("This instance has no ProgStudio reference!")

        Dim Sim As MCS51Simulator = Me.ProgStudio.Debugger.Simulator
        Dim Index As Integer

        Index = 0
        ' Row position equals the IDATA address, because AddRams adds rows in address order.
        For Each rowRAM As FastRow In FastGrid1.Rows
            Dim cell As FastIntegerCell = TryCast(rowRAM.Cells(1), FastIntegerCell)
            If Not cell Is Nothing Then
                ' Only cells whose value differs are touched.
                If cell.Value <> Sim.Memory.IDATASegment(Index) Then
                    cell.Value = Sim.Memory.IDATASegment(Index)
                End If
            End If
            ' Advances on every row, even one without an integer cell, so later rows keep their
            ' addresses.
            Index += 1
        Next

    End Sub

#Region "Ram List"
    Private Sub AddRams()
        Dim i As Integer

        ' Batches the 256 row insertions into one layout pass.
        FastGrid1.BeginUpdate()

        For i = 0 To 255
            FastGrid1.Rows.Add(CreateRamRow(i))
        Next

        FastGrid1.EndUpdate()
    End Sub
    Private Sub Ram_ValueChanged(ByVal sender As Object, ByVal e As Bridalio.Windows.Forms.Cells.FastBinCellValueChangedEventArgs)
        ' If the panel is not hosted in a BxProgStudio, or there is no simulator, the edit stays
        ' in the grid only.
        Dim prog As BxProgStudio = TryCast(Me.TopLevelControl, BxProgStudio)
        If Not prog Is Nothing Then


            Dim simulator As MCS51Simulator = prog.Debugger.Simulator
            If Not simulator Is Nothing Then

                Dim Adr As Integer = FastGrid1.Rows.IndexOf(e.Cell.Row)
                ' Writes only real changes, so a value just copied from the simulator is not
                ' written back.
                If simulator.Memory.IDATASegment(Adr) <> e.Cell.Value Then
                    simulator.Memory.IDATASegment(Adr) = CByte(e.Cell.Value)
                End If

            End If
        End If
    End Sub
    Private Function CreateRamRow(ByVal r As Integer) As FastRow
        Dim rowRAM As New FastRow()

        Dim icRAM As New FastTextCell()
        icRAM.Readonly = True
        ' For r = 26 this gives "IDATA[0x1a] = 26".
        icRAM.Text = String.Format("IDATA[0x{0}] = {1}", r.ToString("x2"), r)
        rowRAM.Cells.Add(icRAM)

        Dim cRAM As New FastIntegerCell(FastIntegerCell.WordDataLength._8Bit)
        ' Every cell shows 255 until ForceMemoryUpdate copies the simulator's contents.
        cRAM.Value = 255
        cRAM.Base = BxTypes.BxNumberBase.Hexadecimal
        ' Shades 0x80 to 0xFF, the 8051 upper internal RAM, which is reached only by indirect
        ' addressing.
        If r >= 128 Then rowRAM.BackgroundColor = System.Drawing.SystemColors.ControlLight
        AddHandler cRAM.ValueChanged, AddressOf Ram_ValueChanged
        rowRAM.Cells.Add(cRAM)
        Return rowRAM
    End Function
    Private Sub BtnNumberBase_Activate(ByVal sender As Object, ByVal e As EventArgs) _
        Handles BtnBin.Activate, BtnDec.Activate, BtnHex.Activate

        ' Clears all three first so that only the pressed button ends up checked.
        BtnBin.Checked = False
        BtnDec.Checked = False
        BtnHex.Checked = False
        If sender Is BtnBin Then
            UpdateNumberBase(BxTypes.BxNumberBase.Binary)
            BtnBin.Checked = True
        ElseIf sender Is BtnDec Then
            UpdateNumberBase(BxTypes.BxNumberBase.Decimal)
            BtnDec.Checked = True
        ElseIf sender Is BtnHex Then
            UpdateNumberBase(BxTypes.BxNumberBase.Hexadecimal)
            BtnHex.Checked = True
        End If

        FastGrid1.Invalidate()
    End Sub
    Private Sub UpdateNumberBase(ByVal NewBase As BxTypes.BxNumberBase)
        FastGrid1.BeginUpdate()
        ' Keeps the previous cursor so it can be restored after the loop.
        Dim Cursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor

        For Each rowRAM As FastRow In FastGrid1.Rows
            Dim cell As FastIntegerCell = TryCast(rowRAM.Cells(1), FastIntegerCell)
            If Not cell Is Nothing Then
                cell.Base = NewBase
            End If
        Next

        Me.Cursor = Cursor
        FastGrid1.EndUpdate()
    End Sub
    Private Sub RamList_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles FastGrid1.SizeChanged
        ' For a width of 400 and a 17-pixel scrollbar, the columns are 200 and 183 wide.
        Dim BreitenHeader1 As Integer = CInt(Me.Width / 2)
        Dim Breite2 As Integer = Me.Width - BreitenHeader1 - FastGrid1.VerticalScrollbar.Width

        FastGrid1.Columns(0).Width = BreitenHeader1
        FastGrid1.Columns(1).Width = Breite2
    End Sub
#End Region

#Region "Localization"
    Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
        FastGrid1.Columns(0).Text = StringProvider.Strings.Common.Address
        FastGrid1.Columns(1).Text = StringProvider.Strings.Common.Value
    End Sub
#End Region

End Class
End Namespace
