Imports Bridalio.Hardware
Imports Bridalio.Localizer

Namespace Bridalio.Progstudio
Public Class BXMCS51MemorySizeSelectionControl : Inherits UserControl
    Implements ILanguageObserver

    Private memorySizeValues As Integer()

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.memorySizeValues = [Enum].GetValues(GetType(BXMCS51MemorySize))

        CreateMemorySizeDropdown()

        ' Defaults to the last enum value.
        Me.MemorySizeComboBox.SelectedIndex = Me.MemorySizeComboBox.Items.Count - 1
    End Sub

    Public Property MemorySize() As BXMCS51MemorySize
        Get
            Return CInt([Enum].Parse(GetType(BXMCS51MemorySize), CStr(memorySizeValues(Me.MemorySizeComboBox.SelectedIndex))))
        End Get
        Set(ByVal value As BXMCS51MemorySize)
            ' A value missing from the enum gives -1, which clears the selection and empties the
            ' bar.
            Me.MemorySizeComboBox.SelectedIndex = Array.IndexOf(memorySizeValues, CInt(value))
        End Set
    End Property

    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        If (memorySizeValues Is Nothing) Then Return
        CreateMemorySizeDropdown()
    End Sub

    Private Sub CreateMemorySizeDropdown()
        Dim currentItemIndex As Integer = MemorySizeComboBox.SelectedIndex
        Me.MemorySizeComboBox.BeginUpdate()
        Me.MemorySizeComboBox.Items.Clear()

        For Each value As Integer In memorySizeValues
            ' Arguments are size in kB, size in bytes, and the address range 0 to size-1; 8192
            ' gives 8, 8192, 0, 8191.
            MemorySizeComboBox.Items.Add(String.Format(StringProvider.Strings.Microcontroller.MemorySizeFormat, value / 1024.0, value, 0, value - 1))
        Next
        Me.MemorySizeComboBox.SelectedIndex = currentItemIndex
        Me.MemorySizeComboBox.EndUpdate()
    End Sub

    Private Sub OnMemorySizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MemorySizeComboBox.SelectedIndexChanged
        If (memorySizeValues Is Nothing) Then Return

        Dim currentValue As Integer = 0

        If (Me.MemorySizeComboBox.SelectedIndex >= 0) Then
            currentValue = memorySizeValues(Me.MemorySizeComboBox.SelectedIndex)
        End If

        ' The bar's Maximum is 65536, so every enum value must lie between 0 and 65536.
        MemorySizeProgressBar.Value = currentValue
    End Sub

End Class
End Namespace
