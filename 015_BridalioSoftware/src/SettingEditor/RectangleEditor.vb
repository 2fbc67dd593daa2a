Namespace SettingEditor
Public Class RectangleEditor
    Implements ITypeEditor

    Public Event ChangedProperty(ByVal sender As Object, ByVal e As EventArgs) Implements ITypeEditor.ChangedProperty

    Public Function Clone() As ITypeEditor Implements ITypeEditor.Clone
        Dim c As New RectangleEditor
        c.NumX.IntValue = Me.NumX.IntValue
        c.NumY.IntValue = Me.NumY.IntValue
        c.NumHeight.IntValue = Me.NumHeight.IntValue
        c.NumWidth.IntValue = Me.NumWidth.IntValue
        Return c
    End Function

    ''' <summary>
    ''' The order is X;Y;Width;Height, matching LoadEditData; the defaults give "0;0;100;100".
    ''' </summary>
    Public Function GetEditData() As String Implements ITypeEditor.GetEditData
        Return Join(New Object() {Me.NumX.IntValue, Me.NumY.IntValue, Me.NumWidth.IntValue, Me.NumHeight.IntValue}, ";")
    End Function

    ''' <summary>
    ''' Text that does not split into exactly four parts leaves every field unchanged.
    ''' </summary>
    Public Sub LoadEditData(ByVal data As String) Implements ITypeEditor.LoadEditData
        Dim a() As String = Split(data, ";")
        If a.Length = 4 Then
            ' A part that fails to parse is written back as 0, since TryParse clears its result.
            Int32.TryParse(a(0), Me.NumX.IntValue)
            Int32.TryParse(a(1), Me.NumY.IntValue)
            Int32.TryParse(a(2), Me.NumWidth.IntValue)
            Int32.TryParse(a(3), Me.NumHeight.IntValue)
        End If
    End Sub

    Private IsModified As Boolean
    Public Property Modified() As Boolean Implements ITypeEditor.Modified
        Get
            Return IsModified
        End Get
        Set(ByVal value As Boolean)
            Me.IsModified = value
        End Set
    End Property

    ''' <summary>
    ''' Fires on any text change in the four boxes, including changes from LoadEditData and Clone.
    ''' </summary>
    Private Sub NumX_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumX.TextChanged, NumY.TextChanged, NumHeight.TextChanged, NumWidth.TextChanged
        RaiseEvent ChangedProperty(Me, e)
    End Sub
End Class
End Namespace
