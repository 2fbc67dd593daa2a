Namespace Bridalio.Progstudio

    Public Class BXChipSelection

        Public Sub New()

            ' This call is required by the Windows Form Designer.
            InitializeComponent()
            myChipList = BxMcs51ChipManufacturerList.GetInstance()
            Dim found As Boolean = False
            If Not ChipList Is Nothing Then
                found = (ChipList.Count > 0)
                ' With LargeChange at 1, the scroll bar can reach Maximum, so Count - 1 makes
                ' every manufacturer reachable.
                HScrollBar1.Maximum = ChipList.Count - 1
                If Not ChipList Is Nothing Then
                    ' With an empty list this gives -1, which equals the starting mChipIndex, so
                    ' nothing is loaded.
                    ChipIndex = Math.Min(ChipList.Count - 1, 4)
                End If
            End If
            BxFastObjectCombobox1.Enabled = found
            HScrollBar1.Enabled = found

        End Sub

        Public ReadOnly Property ChipList() As BxMcs51ChipManufacturerList
            Get
                Return myChipList
            End Get
        End Property

        Public Property SelectedChip() As BxMcs51Chip
            Get
                Dim r As BxMcs51Chip = Nothing
                Try
                    If Not ChipList Is Nothing Then
                        r = ChipList(ChipIndex)(BxFastObjectCombobox1.SelectedIndex)
                    End If
                Catch ex As Exception

                End Try
                Return r

            End Get
            Set(ByVal value As BxMcs51Chip)
                If Not value Is Nothing Then
                    ' The manufacturer must be set first, because that refills the list and
                    ' selects chip 0.
                    ChipIndex = value.theManufacturer.Index
                    BxFastObjectCombobox1.SelectedIndex = value.Index
                End If
            End Set
        End Property

        Private WithEvents myChipList As BxMcs51ChipManufacturerList

        <Global.System.ComponentModel.DefaultValue(True)> _
        Public Property BoldTitle() As Boolean
            Get
                Return Me.ManufacturerLabel.Font.Bold
            End Get
            Set(ByVal value As Boolean)
                If Me.ManufacturerLabel.Font.Bold <> value Then
                    If value Then
                        Me.ManufacturerLabel.Font = New Font(Me.ManufacturerLabel.Font, Me.ManufacturerLabel.Font.Style Or FontStyle.Bold)
                    Else
                        Me.ManufacturerLabel.Font = New Font(Me.ManufacturerLabel.Font, Me.ManufacturerLabel.Font.Style And Not FontStyle.Bold)
                    End If
                End If
                ' The chip label always takes the title font.
                Me.MicrocontrollerLabel.Font = Me.ManufacturerLabel.Font
            End Set
        End Property

        Private Sub myChipList_ChiplistUpdated(ByVal sender As Object, ByVal e As System.EventArgs) Handles myChipList.ChiplistUpdated
            HScrollBar1.Maximum = ChipList.Count - 1

        End Sub

        Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
            ' Closed before the items are replaced under an open drop-down.
            BxFastObjectCombobox1.CloseDropDown()
            If ChipList.Count > 0 Then
                ChipIndex = HScrollBar1.Value
            End If

        End Sub

        Private mChipIndex As Integer = -1

        Private Property ChipIndex() As Integer
            Get
                Return mChipIndex
            End Get
            Set(ByVal value As Integer)
                If value <> mChipIndex Then
                    ' Out-of-range values wrap around, e.g. with 3 manufacturers 3 becomes 0 and
                    ' -1 becomes 2.
                    If value >= ChipList.Count Then
                        value = 0
                    ElseIf value < 0 Then
                        value = ChipList.Count - 1
                    End If
                    mChipIndex = value
                    PictureBox1.Image = ChipList(mChipIndex).CompanyLogo
                    Me.CompanyNameLabel.Text = ChipList(mChipIndex).ComanyName
                    ' mChipIndex is already updated, so the ValueChanged this raises calls back
                    ' with an equal value and the guard above stops it.
                    Me.HScrollBar1.Value = Me.ChipIndex
                    fillComboBox(ChipList(mChipIndex).ChipList)
                    BxFastObjectCombobox1.Invalidate()
                End If
            End Set
        End Property

        Private Sub fillComboBox(ByVal aChipList As IList(Of BxMcs51Chip))
            BxFastObjectCombobox1.Items.Clear()
            For Each Item As Object In aChipList
                BxFastObjectCombobox1.Items.Add(Item)
            Next
            ' An empty chip list leaves no selection.
            If BxFastObjectCombobox1.Items.Count > 0 Then
                BxFastObjectCombobox1.SelectedIndex = 0
            End If


        End Sub

    End Class
End Namespace
