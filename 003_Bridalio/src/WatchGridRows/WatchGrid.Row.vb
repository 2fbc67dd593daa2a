Imports System.ComponentModel
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Progstudio
Imports Bridalio.[Shared].BxTypes
Imports Bridalio.Windows.Forms.Cells
Imports Bridalio.Windows.Forms.Rows
Imports Bridalio.Localizer

Namespace WatchGridRows

    Friend Class WatchValueRow
        Inherits FastRow
#Region "Member"
        Private m_WordLength As WordLength
        Private m_AddressField As String
        Private m_DebugSymbol As DebugSymbol

#End Region


#Region "Properties"
        Private ReadOnly Property Value_Cell() As FastTextCell
            Get
                Return Cells(0)
            End Get
        End Property

        Private ReadOnly Property ValueCell() As FastIntegerCell
            Get
                Return Cells(1)
            End Get
        End Property

        Private ReadOnly Property Address_Cell() As FastTextCell
            Get
                Return Cells(2)
            End Get
        End Property

        Private ReadOnly Property Comment_Cell() As FastTextCell
            Get
                Return Cells(3)
            End Get
        End Property

        ''' <summary>
        ''' Gets the base of bit values.
        ''' </summary>
        Public Function GetValueBase() As BxNumberBase
            Return ValueCell.Base
        End Function

        ''' <summary>
        ''' Sets the base of bit values.
        ''' </summary>
        Public Sub SetValueBase(ByVal value As BxNumberBase)
            ValueCell.Base = value
        End Sub

        ''' <summary>
        ''' Gets the associated Debugsymbol.
        ''' </summary>
        Public Function GetSymbol() As DebugSymbol
            Return m_DebugSymbol
        End Function

        ''' <summary>
        ''' Sets the associated Debugsymbol.
        ''' </summary>
        Public Sub SetSymbol(ByVal value As DebugSymbol)
            m_DebugSymbol = value
        End Sub

        Public Overloads Property Name() As String
            Get
                Return Me.Value_Cell.Text
            End Get
            Set(ByVal value As String)
                Me.Value_Cell.Text = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value of this row.
        ''' </summary>
        ''' <value>The value.</value>
        Public Overloads Property Value() As Integer
            Get
                Return ValueCell.Value
            End Get
            Set(ByVal value As Integer)
                ' Subrows are refreshed here because the setter does not go through
                ' BackingCellValueChanged.
                ValueCell.Value = value
                UpdateSubRowsValue()
            End Set
        End Property

        Public Function GetComment() As String
            Return Comment_Cell.Text
        End Function

        Public Sub SetComment(ByVal value As String)
            Comment_Cell.Text = value
        End Sub

        Private Sub InitSubRows()
            ' Clearing first keeps repeated calls from stacking duplicate subrows.
            Me.SubRows.Clear()
            Dim intCount As Integer = CInt(Me.GetWordLength())
            ' The length's integer value is used as the bit count. Lengths of 1 or less get no
            ' subrows.
            If intCount <= 1 Then
                Exit Sub
            End If
            Dim bCell As FastTextCell
            Dim bitCell As FastIntegerCell
            ' Bits are created from highest to lowest, so the index of a subrow maps to bit
            ' (length - 1 - index) everywhere else.
            For iCounter As Integer = intCount - 1 To 0 Step -1
                Dim row As New FastRow
                row.Undeletable = True
                row.AllowDrag = False
                row.AllowDrop = False
                row.AllowsDropToSubrows = False
                bCell = New FastTextCell(String.Empty)
                bCell.Readonly = True
                bCell.ImageIndex = 2
                row.Cells.Add(bCell)
                bitCell = New FastIntegerCell(FastIntegerCell.WordDataLength.Bit)
                ' Bit cells feed ValueCell_ValueChanged, which rebuilds the whole value. The main
                ' cell uses BackingCellValueChanged instead.
                AddHandler bitCell.ValueChanged, AddressOf ValueCell_ValueChanged
                bitCell.Readonly = False
                row.Cells.Add(bitCell)
                bCell = New FastTextCell(Me.Name & BxTranslation.GetString(95006) & CStr(iCounter))
                bCell.Readonly = True
                row.Cells.Add(bCell)
                bCell = New FastTextCell(BxTranslation.GetString(95012))
                bCell.Readonly = True
                row.Cells.Add(bCell)
                Me.SubRows.Add(row)

            Next

        End Sub

        ''' <summary>
        ''' Gets the length of this word.
        ''' </summary>
        ''' <returns>The length of the word.</returns>
        Public Function GetWordLength() As WordLength
            Return Me.ValueCell.WordLength
        End Function

        ''' <summary>
        ''' Sets the length of this word.
        ''' </summary>
        ''' <param name="value">The length of the word.</param>
        Public Sub SetWordLength(ByVal value As WordLength)

            ' Nothing happens when the length is unchanged, including the subrow rebuild and label
            ' refresh.
            If value <> Me.GetWordLength() Then
                Me.ValueCell.WordLength = value
                ' The row is collapsed because its subrows are about to be replaced.
                Me.Expanded = False
                Select Case value
                    Case WordLength.None
                        Me.Value_Cell.ImageIndex = 5
                        Me.ValueCell.Text = CStr(CInt(value))
                        Me.ValueCell.Readonly = True
                    Case WordLength.Bit
                        Me.Value_Cell.ImageIndex = 2
                        Me.ValueCell.Readonly = False
                        Me.ValueCell.WordLength = FastIntegerCell.WordDataLength.Bit
                    Case WordLength.Byte
                        Me.Value_Cell.ImageIndex = 3
                        Me.ValueCell.Readonly = False
                    Case WordLength.Word
                        Me.Value_Cell.ImageIndex = 4
                        Me.ValueCell.Readonly = False

                End Select

                Me.InitSubRows()
                Me.UpdateSubRowsValue()

                If Not Me.GetSymbol() Is Nothing Then

                    If TypeOf (Me.GetSymbol()) Is MemorySymbol Then
                        Dim sym As MemorySymbol = DirectCast(Me.GetSymbol(), MemorySymbol)

                        ' Addresses that are not bit-addressable make the subrows show the
                        ' single-bit label instead of address.bit.
                        Me.UpdateLabel(Me.m_AddressField, Not WatchGrid.IsBitAddressable(sym.Address))
                    End If
                Else
                    ' A row without a symbol always gets the single-bit label.
                    Me.UpdateLabel(Me.m_AddressField, True)
                End If

                If Not Me.Grid Is Nothing Then
                    Me.Grid.Invalidate()
                End If
            End If
        End Sub


        ''' <summary>
        ''' Sets the Address cell text.
        ''' </summary>
        ''' <param name="strAddress">The address text.</param>
        ''' <param name="bLSB">True to show the single bit label in the subrows.</param>
        Public Sub UpdateLabel(ByVal strAddress As String, ByVal bLSB As Boolean)
            ' The method does nothing until the address cell exists as a text cell.
            If Me.Cells.Count <= 2 Then
                Exit Sub
            End If

            If Not TypeOf (Me.Cells(2)) Is FastTextCell Then
                Exit Sub
            End If
            If Not strAddress Is Nothing Then
                strAddress = strAddress.ToUpper
            End If
            Me.Address_Cell.Text = strAddress

            ' The upper-cased address is kept so SetWordLength can rebuild subrow labels later.
            Me.m_AddressField = strAddress
            Dim tc As FastTextCell
            For iCounter As Integer = 0 To Me.SubRows.Count - 1

                tc = TryCast(Me.SubRows(iCounter).Cells(2), FastTextCell)
                If Not tc Is Nothing Then
                    If bLSB Then
                        tc.Text = BxTranslation.GetString(95022)
                    Else
                        ' This uses the same high-to-low numbering as InitSubRows, so subrow 0 of
                        ' a Byte row ends in bit 7.
                        tc.Text = (strAddress & BxTranslation.GetString(95032) & CStr(CInt(Me.GetWordLength()) - iCounter - 1)).ToUpper
                    End If

                End If

            Next


        End Sub

        Public Overrides Function Clone() As Object
            Dim c As New WatchValueRow
            c.Value = Me.Value
            c.AllowDrag = Me.AllowDrag
            c.AllowDrop = Me.AllowDrop

            c.SetWordLength(Me.GetWordLength())
            c.SetSymbol(Me.GetSymbol())
            c.SetValueBase(Me.GetValueBase())
            CType(c.Cells(0), FastTextCell).Text = CType(Cells(0), FastTextCell).Text
            Dim bLSB As Boolean = True
            If TypeOf (Me.GetSymbol()) Is MemorySymbol Then
                bLSB = Not WatchGrid.IsBitAddressable(DirectCast(Me.GetSymbol(), MemorySymbol).Address)
            End If
            c.UpdateLabel(Me.m_AddressField, bLSB)
            c.SetComment(Me.GetComment())

            Return c
        End Function

#End Region

        Public Overrides Function CompareTo(obj As Object) As Integer
            Dim i As Integer = 0

            ' A null comparand counts as equal.
            If obj Is Nothing Then
                Return i
            End If

            ' Folder rows always sort before watch rows.
            If TypeOf obj Is FolderRow Then
                Return 1
            End If

            i = MyBase.CompareTo(obj)

            Return i
        End Function

        Public Sub New()

            ' Column order is name, value, address, comment. The cell properties depend on these
            ' indices.
            Me.Cells.AddRange(New AbstractCell() {New FastTextCell(), New FastIntegerCell(), New FastTextCell(), New FastTextCell()})

            Me.Comment_Cell.Readonly = True

            Me.ValueCell.Base = BxNumberBase.Hexadecimal

            Me.Address_Cell.Readonly = True
            Me.SetWordLength(WordLength.Byte)
            Me.SubRows.Sortable = False
            ' SetWordLength returns early when the length is unchanged, so the image and subrows
            ' are also set here explicitly.
            Me.Value_Cell.ImageIndex = 3
            Me.InitSubRows()
            Me.AllowDrop = True
            Me.AllowsDropToSubrows = False
            ' This is attached last, so setting up the row raises no grid notification.
            AddHandler Me.ValueCell.ValueChanged, AddressOf BackingCellValueChanged
        End Sub

#Region "Eventhandler"

        ''' <summary>
        ''' Updates the subrows values.
        ''' </summary>
        Private Sub UpdateSubRowsValue()
            Dim cell As FastIntegerCell
            Dim iValue As Integer = Me.Value

            If Me.SubRows.Count = 0 Then
                Return
            End If
            For intCounter As Integer = 0 To Me.SubRows.Count - 1


                cell = CType(Me.SubRows(intCounter).Cells(1), FastIntegerCell)
                ' Subrow i shows bit (length - 1 - i). The subtraction binds before the shift, and
                ' the shift before And. For an 8-bit value, subrow 0 reads bit 7.
                cell.SetValueSilent(iValue >> CInt(Me.GetWordLength()) - 1 - intCounter And 1)
            Next

        End Sub

        Private Sub RaiseValueChangedEvent()
            ' The event carries the full value of the main cell, not the edited bit.
            Dim e As New FastBinCellValueChangedEventArgs(Me.ValueCell, Me.ValueCell.Value)
            Dim grd As WatchGrid = CType(Me.Grid, WatchGrid)
            If Not grd Is Nothing Then
                grd.OnUserChangedValue(e)

            End If
        End Sub

        Private Sub BackingCellValueChanged(ByVal sender As Object, ByVal e As FastBinCellValueChangedEventArgs)
            UpdateSubRowsValue()
            RaiseValueChangedEvent()
        End Sub

        Private Sub ValueCell_ValueChanged(ByVal sender As Object, ByVal e As FastBinCellValueChangedEventArgs)

            Dim bitCell As FastIntegerCell = CType(sender, FastIntegerCell)
            Dim ownerOfValueCell As FastRow = bitCell.Row
            ' A bit cell that no longer belongs to a row is ignored.
            If ownerOfValueCell Is Nothing Then
                Return
            End If

            Dim iIndex As Integer = Me.SubRows.IndexOf(ownerOfValueCell)
            ' Subrows run from the highest bit down. For an 8-bit value, subrow 0 gives mask 1 <<
            ' 7 = 128.
            Dim iFactor As Integer = CInt(Me.GetWordLength()) - iIndex - 1

            Dim iBitMask As Integer = 1
            iBitMask = iBitMask << iFactor
            Dim newValue As Integer

            If bitCell.Value = 0 Then
                ' Clearing uses the inverted mask and setting uses Or, so the other bits keep
                ' their values.
                iBitMask = Not iBitMask
                newValue = Me.ValueCell.Value And iBitMask
            Else
                newValue = Me.ValueCell.Value Or iBitMask
            End If


            ' The result is clipped to the word width. For Word, only the low 16 bits (65535) are
            ' kept.
            If Me.GetWordLength() = WordLength.Byte Then
                newValue = newValue And 255

            ElseIf Me.GetWordLength() = WordLength.Word Then
                newValue = newValue And 65535
            Else
                ' Only Byte and Word rows have bit subrows, so any other length throws.
                Throw New NotSupportedException
            End If

            ' SetValueSilent is used here and the grid is notified explicitly below, not through
            ' BackingCellValueChanged.
            Me.ValueCell.SetValueSilent(newValue)
            RaiseValueChangedEvent()

        End Sub


#End Region
    End Class

End Namespace
