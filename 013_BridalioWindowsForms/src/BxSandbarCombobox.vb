Imports System.Windows.Forms

''' <summary>
''' A combo box on a SandBar toolbar. DropDown is raised when its list opens, so the owner can fill
''' it first.
''' </summary>
Public Class BxSandbarCombobox
    Inherits TD.SandBar.ControlContainerItem

    Private WithEvents _combobox As New ComboBox()

    ''' <summary>Raised when the list of the combo box opens.</summary>
    Public Event DropDown As EventHandler

    Public Sub New()
        MyBase.New()
        ContainedControl = _combobox
    End Sub

    ''' <summary>The hosted combo box.</summary>
    Public ReadOnly Property Combobox As ComboBox
        Get
            Return _combobox
        End Get
    End Property

    Private Sub Combobox_DropDown(sender As Object, e As EventArgs) Handles _combobox.DropDown
        RaiseEvent DropDown(Me, EventArgs.Empty)
    End Sub

End Class
