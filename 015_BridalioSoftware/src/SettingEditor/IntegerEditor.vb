Namespace SettingEditor
Public Class IntegerEditor
    Implements ITypeEditor

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Public Event ChangedProperty(ByVal sender As Object, ByVal e As EventArgs) Implements ITypeEditor.ChangedProperty

    ''' <summary>
    ''' Only the value is copied; the Modified flag is not carried over.
    ''' </summary>
    Public Function Clone() As ITypeEditor Implements ITypeEditor.Clone
        Dim c As New IntegerEditor
        c.BxHexDecBox1.IntValue = Me.BxHexDecBox1.IntValue
        Return c
    End Function

    ''' <summary>
    ''' Loading and saving both go through IntegerConverter, so the stored format stays consistent.
    ''' </summary>
    Public Function GetEditData() As String Implements ITypeEditor.GetEditData
        Return TypeConverter.IntegerConverter.ToDBString(Me.BxHexDecBox1.IntValue)
    End Function

    Public Sub LoadEditData(ByVal data As String) Implements ITypeEditor.LoadEditData
        Me.BxHexDecBox1.IntValue = TypeConverter.IntegerConverter.Extract(data)
    End Sub

    Public Property Modified() As Boolean Implements ITypeEditor.Modified
        Get
            Return Me.BxHexDecBox1.Modified
        End Get
        Set(ByVal value As Boolean)
            Me.BxHexDecBox1.Modified = value
        End Set
    End Property

    ''' <summary>
    ''' Raised only while the box is modified, so clearing Modified does not notify the host.
    ''' </summary>
    Private Sub BxHexDecBox1_ModifiedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BxHexDecBox1.ModifiedChanged
        If Me.BxHexDecBox1.Modified Then
            RaiseEvent ChangedProperty(Me, e)
        End If
    End Sub
End Class
End Namespace
