' Minimal forms of the hex data control's side panels for engine maps and editing (issue 14
' completes them).

''' <summary>The engine maps panel: the maps the engine-map search found in the active document.</summary>
Public Class BxEngineTunerControl
    Inherits UserControl

    Private ReadOnly mMaps As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}

    Public Sub New()
        mMaps.Columns.Add("Map", 120)
        mMaps.Columns.Add("Address", 80)
        mMaps.Columns.Add("Size", 60)
        Controls.Add(mMaps)
    End Sub

    ''' <summary>Lists the maps of a search.</summary>
    Public Sub ShowMaps(data As BxEngineControlData)
        mMaps.Items.Clear()
        If data Is Nothing Then Return
        For i As Integer = 0 To data.GetEngineMapCount() - 1
            Dim map = data.GetEngineMap(i)
            Dim item = mMaps.Items.Add(map.Name)
            item.SubItems.Add(map.MapStartWordAddress.ToString("X"))
            item.SubItems.Add(map.XAxisDimension & "x" & map.YAxisDimension)
        Next
    End Sub

End Class

''' <summary>The edit panel of the hex data control (fill, insert and the other edit tools of the active document).</summary>
Public Class BxHexDataEdit
    Inherits UserControl

    ''' <summary>The hex data control the panel works on.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Editor As BxHexDataControl

End Class

Partial Public Class BxHexDataControl

    ''' <summary>The engine maps panel shown beside the control.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property EngineTunerControl As BxEngineTunerControl

    Private _dataEditControl As BxHexDataEdit

    ''' <summary>The edit panel shown beside the control; it works on this control.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property DataEditControl As BxHexDataEdit
        Get
            Return _dataEditControl
        End Get
        Set(value As BxHexDataEdit)
            _dataEditControl = value
            If value IsNot Nothing Then value.Editor = Me
        End Set
    End Property

End Class
