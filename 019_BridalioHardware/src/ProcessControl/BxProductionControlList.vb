Imports Bridalio.Shared

''' <summary>
''' The programmers of production mode: one line per connected programmer with whether it is used in
''' production and, when programmer specific settings are on, its own chip and file.
''' </summary>
Public Class BxProductionControlList
    Inherits UserControl
    Implements IObserver

    Private Shared mSingleton As BxProductionControlList

    Private ReadOnly mList As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .CheckBoxes = True, .FullRowSelect = True}
    Private mFilling As Boolean
    Private mUseSeparateChips As Boolean
    Private mUseSeparateFiles As Boolean
    Private mUseSeparateOptions As Boolean

    Public Shared ReadOnly Property Singleton As BxProductionControlList
        Get
            If mSingleton Is Nothing OrElse mSingleton.IsDisposed Then mSingleton = New BxProductionControlList()
            Return mSingleton
        End Get
    End Property

    Public Sub New()
        mList.Columns.Add("Programmer", 180)
        mList.Columns.Add("Chip", 160)
        mList.Columns.Add("File", 220)
        Controls.Add(mList)
        AddHandler mList.ItemChecked, AddressOf ItemChecked
        BxUsbDeviceManager.Singleton.AddObserver(Me)
        FillList()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then BxUsbDeviceManager.Singleton.RemoveObserver(Me)
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>The production mode control that runs the programmers.</summary>
    Public Property ProductionProcessControl As ProcessControl

    ''' <summary>The production settings of the connected programmers, in the order of the manager.</summary>
    Public ReadOnly Property ProductionControlList As List(Of BxProductionControl)
        Get
            Dim result As New List(Of BxProductionControl)
            For i As Integer = 0 To BxUsbDeviceManager.Singleton.Count - 1
                result.Add(BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(i).ProdControl)
            Next
            Return result
        End Get
    End Property

    Public Property UseSeparateChips As Boolean
        Get
            Return mUseSeparateChips
        End Get
        Set(value As Boolean)
            mUseSeparateChips = value
            FillList()
        End Set
    End Property

    Public Property UseSeparateFiles As Boolean
        Get
            Return mUseSeparateFiles
        End Get
        Set(value As Boolean)
            mUseSeparateFiles = value
            FillList()
        End Set
    End Property

    Public Property UseSeparateOptions As Boolean
        Get
            Return mUseSeparateOptions
        End Get
        Set(value As Boolean)
            mUseSeparateOptions = value
            FillList()
        End Set
    End Property

    ''' <summary>Whether the user may change the list (not in operator mode).</summary>
    Public Property Lock As Boolean
        Get
            Return mList.Enabled
        End Get
        Set(value As Boolean)
            mList.Enabled = value
        End Set
    End Property

    ''' <summary>Turns programmer specific chips, files and options on or off together (remote control).</summary>
    Public Sub SetupChecksRemotely(value As Boolean)
        mUseSeparateChips = value
        mUseSeparateFiles = value
        mUseSeparateOptions = value
        FillList()
    End Sub

    Public Sub FillList()
        mFilling = True
        mList.BeginUpdate()
        mList.Items.Clear()
        For i As Integer = 0 To BxUsbDeviceManager.Singleton.Count - 1
            Dim p As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(i)
            Dim item As New ListViewItem(p.ToString())
            item.SubItems.Add(If(mUseSeparateChips, p.ProdControl.ProgrammerSpecificChipName, ""))
            item.SubItems.Add(If(mUseSeparateFiles, p.ProdControl.ProgrammerSpecificFileName, ""))
            item.Checked = p.ProdControl.UsedInProduction
            item.Tag = p
            mList.Items.Add(item)
        Next
        mList.EndUpdate()
        mFilling = False
    End Sub

    Private Sub ItemChecked(sender As Object, e As ItemCheckedEventArgs)
        If mFilling Then Return
        Dim p As BXProgrammer = TryCast(e.Item.Tag, BXProgrammer)
        If p IsNot Nothing Then p.ProdControl.UsedInProduction = e.Item.Checked
    End Sub

    Public Sub Notify(sender As Object) Implements IObserver.Notify
        FillList()
    End Sub

End Class
