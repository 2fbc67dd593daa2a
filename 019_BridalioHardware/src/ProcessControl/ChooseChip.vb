Imports Bridalio.Localizer

''' <summary>
''' Chooses the chip: the chip browser, the last used chips, or auto identify on the programmer.
''' Shows the chosen chip's name.
''' </summary>
Public Class ChooseChip
    Inherits ChooseControlBase

    Public Enum ChooseChipModeEnum
        Chip = 0
        SourceChip
        DestinationChip
    End Enum

    Private ReadOnly mName As New Label With {.AutoSize = False, .Width = 200, .Height = 23, .TextAlign = ContentAlignment.MiddleLeft}
    Private ReadOnly mBrowse As New Button With {.Text = "...", .Width = 28, .Height = 23}
    Private ReadOnly mRecent As New Button With {.Text = "▾", .Width = 22, .Height = 23}
    Private ReadOnly mAutoIdentify As New Button With {.Text = "Auto", .Width = 48, .Height = 23}
    Private ReadOnly mRecentMenu As New ContextMenuStrip
    Private mHeaderText As ChooseChipModeEnum = ChooseChipModeEnum.Chip
    Private mChipVariantID As Integer = -1
    Private mChipVariantName As String = ""

    ''' <summary>Raised when another chip variant is chosen.</summary>
    Public Event ChipVariantChanged As EventHandler

    Public Sub New()
        HeaderText = ChooseChipModeEnum.Chip
        Content.Controls.AddRange({mName, mBrowse, mRecent, mAutoIdentify})
        AddHandler mBrowse.Click, AddressOf BrowseClicked
        AddHandler mRecent.Click, AddressOf RecentClicked
        AddHandler mAutoIdentify.Click, Sub() AutoIdentify()
        mName.Text = StringProvider.Strings.Chip.Process.PleaseChooseAChip
    End Sub

    Public Property HeaderText As ChooseChipModeEnum
        Get
            Return mHeaderText
        End Get
        Set(value As ChooseChipModeEnum)
            mHeaderText = value
            Select Case value
                Case ChooseChipModeEnum.SourceChip : HeaderCaption = "Source chip"
                Case ChooseChipModeEnum.DestinationChip : HeaderCaption = "Destination chip"
                Case Else : HeaderCaption = "Chip"
            End Select
        End Set
    End Property

    ''' <summary>The programmer whose chips the browser shows and that auto identify uses.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Programmer As BXProgrammer

    Public Property AutoIdentifyButtonVisible As Boolean
        Get
            Return mAutoIdentify.Visible
        End Get
        Set(value As Boolean)
            mAutoIdentify.Visible = value
        End Set
    End Property

    Public Property AutoIdentifyButtonEnabled As Boolean
        Get
            Return mAutoIdentify.Enabled
        End Get
        Set(value As Boolean)
            mAutoIdentify.Enabled = value
        End Set
    End Property

    Public ReadOnly Property ChipVariantID As Integer
        Get
            Return mChipVariantID
        End Get
    End Property

    Public ReadOnly Property ChipVariantName As String
        Get
            Return mChipVariantName
        End Get
    End Property

    ''' <summary>Chooses a chip variant (-1 for none); with insertIntoLastUsed it goes into the last used chips.</summary>
    Public Sub SetChipVariant(chipVariantID As Integer, chipVariantName As String, insertIntoLastUsed As Boolean)
        mChipVariantID = chipVariantID
        mChipVariantName = If(chipVariantName, "")
        mName.Text = If(chipVariantID < 0 OrElse mChipVariantName = "", StringProvider.Strings.Chip.Process.PleaseChooseAChip, mChipVariantName)
        If insertIntoLastUsed AndAlso chipVariantID >= 0 Then LastUsed.LastUsedChips.GetInstance().SetIntoLastUsed(chipVariantID, mChipVariantName)
        RaiseEvent ChipVariantChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub BrowseClicked(sender As Object, e As EventArgs)
        Dim browser As ChipBrowser = ChipBrowser.GetInstance()
        browser.ShowChipsForProgrammerID = If(Programmer Is Nothing, -1, Programmer.ProgrammerID)
        browser.ShowChipsForProgrammerHardwareVersion = If(Programmer Is Nothing, "01.00", Programmer.HardwareVersion)
        browser.UpdateView()
        If browser.ShowDialog(FindForm()) = DialogResult.OK Then
            SetChipVariant(browser.ChipVariantID, browser.ManufacturerAndChipName, True)
        End If
    End Sub

    Private Sub RecentClicked(sender As Object, e As EventArgs)
        mRecentMenu.Items.Clear()
        Dim ids As Integer() = LastUsed.LastUsedChips.GetInstance().GetLastUsedIDs()
        Dim names As String() = LastUsed.LastUsedChips.GetInstance().GetLastUsedStrings()
        For i As Integer = 0 To names.Length - 1
            Dim id As Integer = ids(i)
            Dim name As String = names(i)
            mRecentMenu.Items.Add(name, Nothing, Sub() SetChipVariant(id, name, True))
        Next
        If mRecentMenu.Items.Count = 0 Then
            BrowseClicked(sender, e)
        Else
            mRecentMenu.Show(mRecent, New Point(0, mRecent.Height))
        End If
    End Sub

    ''' <summary>
    ''' Identifies the chip in the programmer's socket by its signature and chooses it; the chip
    ''' variant found, or -1.
    ''' </summary>
    Public Function AutoIdentify() As Integer
        If Not BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(Programmer, Bridalio.Shared.BxConstants.ShowErrors) Then Return -1
        If Programmer.AutoIdentifyChip() Then
            Dim work = Programmer.ChipWorkData
            SetChipVariant(work.SelectedChipVariantData.ChipVariantID, work.ChipData.FullName, True)
            Return work.SelectedChipVariantData.ChipVariantID
        End If
        Return -1
    End Function

End Class
