Option Explicit On
Option Strict On

Imports Bridalio.Compiler
Imports Bridalio.Localizer


Namespace Bridalio.Progstudio
''' <summary>
''' Lists the chips of IncludeChipList in enumeration order, so SelectedIndex maps directly to that
''' list's position.
''' </summary>
Public Class BxChooseControllerDialog
    Public ReadOnly Property SelectedIndex() As Integer
        Get
            ' This is -1 when nothing is selected.
            Return ListBox1.SelectedIndex
        End Get
    End Property

    Public Property IncludeChipList() As BxChipIncludePairList
        Get
            Return myIncludeChips
        End Get
        Set(ByVal value As BxChipIncludePairList)
            ' Assigning the same instance again does not rebuild the items, so changes made to it
            ' afterwards are not shown.
            If value Is myIncludeChips Then Exit Property
            ListBox1.Items.Clear()
            myIncludeChips = value
            ' The value must not be Nothing, because the items are cleared before this loop runs.
            For Each chip As BxChipIncludePair In myIncludeChips
                ListBox1.Items.Add(chip.Chip.theManufacturer.ComanyName _
                    & ":" & chip.Chip.Name)
            Next
        End Set
    End Property
    Private myIncludeChips As BxChipIncludePairList
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
    Private Sub BxChooseControllerDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = My.Application.Info.Title
    End Sub

End Class
End Namespace
