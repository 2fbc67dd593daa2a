Imports Bridalio.Localizer
Imports Bridalio.Shared

''' <summary>
''' Chooses one of the connected programmers (from BxUsbDeviceManager). The list follows the
''' manager; the refresh button looks for programmers again.
''' </summary>
Public Class ChooseProgrammer
    Inherits ChooseControlBase
    Implements IObserver

    Private ReadOnly mList As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 260}
    Private ReadOnly mRefresh As New Button With {.Text = "↻", .Width = 28, .Height = 23}
    Private mFilling As Boolean

    ''' <summary>Raised when another programmer (or none) is selected.</summary>
    Public Event ProgrammerSelectionChanged(sender As Object, BxProgrammer As BXProgrammer)

    Public Sub New()
        HeaderCaption = StringProvider.Strings.Programmer.Programmer
        Content.Controls.Add(mList)
        Content.Controls.Add(mRefresh)
        AddHandler mList.SelectedIndexChanged, AddressOf ListSelectionChanged
        AddHandler mRefresh.Click, AddressOf RefreshClicked
        BxUsbDeviceManager.Singleton.AddObserver(Me)
        FillList()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then BxUsbDeviceManager.Singleton.RemoveObserver(Me)
        MyBase.Dispose(disposing)
    End Sub

    Public Property RefreshButtonVisible As Boolean
        Get
            Return mRefresh.Visible
        End Get
        Set(value As Boolean)
            mRefresh.Visible = value
        End Set
    End Property

    ''' <summary>The selected programmer; Nothing when none is connected or chosen.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property SelectedBxProgrammer As BXProgrammer
        Get
            Return TryCast(mList.SelectedItem, BXProgrammer)
        End Get
        Set(value As BXProgrammer)
            If value IsNot Nothing AndAlso Not mList.Items.Contains(value) Then FillList()
            If value Is Nothing Then
                mList.SelectedIndex = -1
            ElseIf mList.Items.Contains(value) Then
                mList.SelectedItem = value
            End If
        End Set
    End Property

    ''' <summary>Refills the list from the manager; the selection stays on the same programmer while it is connected.</summary>
    Public Sub FillList()
        Dim selected As BXProgrammer = SelectedBxProgrammer
        mFilling = True
        mList.BeginUpdate()
        mList.Items.Clear()
        For i As Integer = 0 To BxUsbDeviceManager.Singleton.Count - 1
            mList.Items.Add(BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(i))
        Next
        If selected IsNot Nothing AndAlso mList.Items.Contains(selected) Then
            mList.SelectedItem = selected
        ElseIf mList.Items.Count > 0 Then
            mList.SelectedIndex = 0
        End If
        mList.EndUpdate()
        mFilling = False
        If Not Object.Equals(selected, SelectedBxProgrammer) Then RaiseEvent ProgrammerSelectionChanged(Me, SelectedBxProgrammer)
    End Sub

    Private Sub ListSelectionChanged(sender As Object, e As EventArgs)
        If Not mFilling Then RaiseEvent ProgrammerSelectionChanged(Me, SelectedBxProgrammer)
    End Sub

    Private Sub RefreshClicked(sender As Object, e As EventArgs)
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        FillList()
    End Sub

    ''' <summary>The manager's list changed.</summary>
    Public Sub Notify(sender As Object) Implements IObserver.Notify
        FillList()
    End Sub

End Class
