Imports System.ComponentModel

''' <summary>
''' Arguments of the search dialog's search, replace and replace-all requests: the options the
''' dialog's fields give.
''' </summary>
Public Class SearchEventArgs
    Inherits EventArgs

    Private ReadOnly myOptions As BxFindReplaceOptions

    Public Sub New(options As BxFindReplaceOptions)
        myOptions = options
    End Sub

    Public ReadOnly Property Options As BxFindReplaceOptions
        Get
            Return myOptions
        End Get
    End Property
End Class

''' <summary>
''' Where the search dialog looks: the owner offers the places that can be searched right now
''' (SetAvailableSearchLocations), the user picks one (SelectedLocation).
''' </summary>
<System.ComponentModel.Designer(GetType(BxSearchDialogLocationDesigner)), ToolboxItem(False)>
Public Class BxSearchDialogLocation
    Inherits UserControl

    Private ReadOnly myLabel As New BxLabel() With {.Dock = DockStyle.Top, .Height = 16, .Text = "Look in:"}
    Private ReadOnly myCombobox As New ComboBox() With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly myLocations As New List(Of SearchLocations)

    Public Sub New()
        MyBase.New()
        Padding = New Padding(5, 5, 5, 5)
        Controls.Add(myCombobox)
        Controls.Add(myLabel)
        Height = myLabel.Height + myCombobox.Height + Padding.Vertical
    End Sub

    ''' <summary>
    ''' Offers each place whose flag is set in locations. The choice stays if it is still offered;
    ''' otherwise the first place is chosen.
    ''' </summary>
    Public Sub SetAvailableSearchLocations(locations As SearchLocations)
        Dim previous = SelectedLocation
        myLocations.Clear()
        myCombobox.BeginUpdate()
        myCombobox.Items.Clear()
        For Each value As SearchLocations In [Enum].GetValues(GetType(SearchLocations))
            If value <> 0 AndAlso (locations And value) = value Then
                myLocations.Add(value)
                myCombobox.Items.Add(LocationText(value))
            End If
        Next
        myCombobox.EndUpdate()
        Dim index = myLocations.IndexOf(previous)
        If index < 0 AndAlso myLocations.Count > 0 Then index = 0
        myCombobox.SelectedIndex = index
    End Sub

    ''' <summary>The chosen place; 0 while none is offered.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectedLocation As SearchLocations
        Get
            If myCombobox.SelectedIndex < 0 Then Return 0
            Return myLocations(myCombobox.SelectedIndex)
        End Get
        Set(value As SearchLocations)
            Dim index = myLocations.IndexOf(value)
            If index >= 0 Then myCombobox.SelectedIndex = index
        End Set
    End Property

    Private Shared Function LocationText(value As SearchLocations) As String
        Return [Enum].GetName(GetType(SearchLocations), value)
    End Function
End Class
