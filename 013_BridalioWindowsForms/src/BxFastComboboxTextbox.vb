Imports System.Windows.Forms

Friend Class BxFastComboboxTextbox(Of T)
    Inherits Global.System.Windows.Forms.TextBox

    Private WithEvents myCombobox As BxFastCombobox(Of T)
    Public InternalChangeFlag As Boolean

    ' Handle "select all" state manually instead of relying on the textbox itself
    Private myIsAlreadyFocused As Boolean = False

    Public Sub New(owner As BxFastCombobox(Of T))
        BorderStyle = BorderStyle.None
        myCombobox = owner

    End Sub

    ''' <summary>
    ''' Handled keys return False so the TextBox does not also process them.
    ''' </summary>
    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        ' Arrows step the selection only without autocomplete, which needs them for its suggestion
        ' list.
        If AutoCompleteMode = AutoCompleteMode.None AndAlso keyData = Keys.Down Then myCombobox.SelectNextItem() : Return False
        If AutoCompleteMode = AutoCompleteMode.None AndAlso keyData = Keys.Up Then myCombobox.SelectPreviousItem() : Return False
        If keyData = Keys.Down + Keys.Alt Then myCombobox.OpenDropDown() : Return False
        If keyData = Keys.Enter Then myCombobox.RaiseReturnKeyDown() : Return False
        If keyData = Keys.Escape Then myCombobox.RaiseEscapeKeyDown() : Return False
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnMouseUp(mevent As MouseEventArgs)
        MyBase.OnMouseUp(mevent)
        ' Only the first click after focus selects all, and not when the click dragged a
        ' selection; later clicks just place the caret.
        If Not myIsAlreadyFocused Then
            If SelectionLength = 0 Then SelectAll()
            myIsAlreadyFocused = True
        End If
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        MyBase.OnLeave(e)
        ' Reset so the next entry selects all again.
        myIsAlreadyFocused = False
    End Sub

    Protected Overrides Sub OnEnter(e As EventArgs)
        ' Select all text on entering
        MyBase.OnEnter(e)
        If Not myIsAlreadyFocused Then SelectAll()
    End Sub

    ''' <summary>
    ''' Selecting all after a selection change lets typing replace the shown value.
    ''' </summary>
    Private Sub myCombobox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles myCombobox.SelectedIndexChanged
        SelectAll()
    End Sub
End Class
