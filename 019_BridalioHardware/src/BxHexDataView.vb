Imports System.Windows.Forms
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.BxByteNumberString.ByteNumberStringFormat
Imports Bridalio.Shared.BxTypes

''' <summary>
''' Docked panel showing range, size and checksum of the loaded data, and reporting user-entered
''' selection bounds to the host.
''' </summary>
Public Class BxHexDataView
    Implements ILanguageObserver

    Public Event SelectionStartChanged(sender As Object, e As EventArgs)
    Public Event SelectionEndChanged(sender As Object, e As EventArgs)

    Public Sub New()
        MyBase.New

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        StringProvider.AddLanguageObserver(Me)

    End Sub

#Region "attributes"
    Private mNumberBase As BxNumberBase
    Private mDataLastAddress As Integer
    Private mChecksum As String
    Private mSelectionStart As Integer
    Private mSelectionEnd As Integer
#End Region

#Region "properties"
    Private Property NumberBase As BxNumberBase
        Get
            Return mNumberBase
        End Get
        Set(value As BxNumberBase)
            mNumberBase = value
            ' The field is assigned first because UpdateRangeInfo reads mNumberBase.
            Call UpdateRangeInfo()
            Me.hdbSelectionFrom.DisplayMode = mNumberBase
            Me.hdbSelectionTo.DisplayMode = mNumberBase

        End Set
    End Property

    Public Property DataLastAddress As Integer
        Get
            Return mDataLastAddress
        End Get
        Set(value As Integer)
            mDataLastAddress = value
            Call UpdateRangeInfo()
            Call UpdateSizeInfo()
        End Set
    End Property

    Public Property Checksum As String
        Get
            Return mChecksum
        End Get
        Set(value As String)
            mChecksum = value
            Call UpdateChecksumInfo()
        End Set
    End Property

    Public Property SelectionStart As Integer
        Get
            Return mSelectionStart
        End Get
        Set(value As Integer)
            mSelectionStart = value
            Call UpdateSelectionStart()
        End Set
    End Property

    Private Sub UpdateSelectionStart()
        Me.hdbSelectionFrom.IntValue = mSelectionStart

    End Sub

    Public Property SelectionEnd As Integer
        Get
            Return mSelectionEnd
        End Get
        Set(value As Integer)
            mSelectionEnd = value
            Call UpdateSelectionEnd()
        End Set
    End Property

    Private Sub UpdateSelectionEnd()
        Me.hdbSelectionTo.IntValue = mSelectionEnd

    End Sub

    Private Sub UpdateRangeInfo()
        Dim lRangeInfo As String

        lRangeInfo = "0-"
        If mNumberBase = BxNumberBase.Decimal Then
            lRangeInfo = lRangeInfo & DataLastAddress.ToString
        Else
            ' X2 pads to at least two digits: 5 gives 05h, 131071 gives 1FFFFh.
            lRangeInfo = lRangeInfo & mDataLastAddress.ToString("X2") & "h"
        End If

        Me.lblRange.Text = lRangeInfo

    End Sub

    Private Sub UpdateSizeInfo()
        Dim lDataSize As Integer
        Dim lSizeInfo As String

        lDataSize = mDataLastAddress + 1
        ' Size counts bytes as last address plus one and passes bits, e.g. last address 1FFFFh
        ' gives 131072 bytes, 1048576 bits. The product must stay within Integer, or VB raises
        ' OverflowException.
        lSizeInfo = "Size: " & String.Format(BxByteNumberString.GetNumberString(lDataSize * 8, BitNumberStringFormat, True), StringProvider.Strings.Common.Bytes)
        Me.lblSize.Text = lSizeInfo

    End Sub

    Private Sub UpdateChecksumInfo()
        Me.lblChecksum.Text = StringProvider.WithColon(StringProvider.Strings.Numbers.Checksum.Checksum) & mChecksum

    End Sub

    Private Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        With Me.cboNumberBase
            .BeginUpdate()
            .Items.Clear()
            .Items.Add(StringProvider.Strings.Numbers.Base.HexadecimalNumberPlusAbbreviation)
            .Items.Add(StringProvider.Strings.Numbers.Base.DecimalNumberPlusAbbreviation)
            .EndUpdate()
        End With
        ' Setting index 0 (hexadecimal) raises SelectedIndexChanged, which applies the number
        ' base.
        If Me.cboNumberBase.SelectedIndex = -1 Then
            Me.cboNumberBase.SelectedIndex = 0
        End If

        Call UpdateRangeInfo()
        Call UpdateSizeInfo()
        Call UpdateChecksumInfo()

    End Sub


    Private Sub cboNumberBase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboNumberBase.SelectedIndexChanged
        ' The base is chosen by the localized caption, so anything not matching the decimal
        ' caption counts as hexadecimal.
        If Me.cboNumberBase.Text = StringProvider.Strings.Numbers.Base.DecimalNumberPlusAbbreviation Then
            NumberBase = BxNumberBase.Decimal
        Else
            NumberBase = BxNumberBase.Hexadecimal
        End If

    End Sub

#End Region

#Region "re-raised events"
    Private Sub hdbSelectionFrom_TextChanged(sender As Object, e As EventArgs) Handles hdbSelectionFrom.ValueChangedByUser
        ' The field is stored before raising, so handlers reading SelectionStart see the new
        ' value.
        mSelectionStart = Me.hdbSelectionFrom.IntValue
        RaiseEvent SelectionStartChanged(Me, EventArgs.Empty)

    End Sub

    Private Sub hdbSelectionTo_TextChanged(sender As Object, e As EventArgs) Handles hdbSelectionTo.ValueChangedByUser
        ' The field is stored before raising, so handlers reading SelectionEnd see the new value.
        mSelectionEnd = Me.hdbSelectionTo.IntValue
        RaiseEvent SelectionEndChanged(Me, EventArgs.Empty)

    End Sub

#End Region

End Class
