Namespace SettingEditor
Public Class IntegerArrayEditor
    Implements ITypeEditor

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Public Event ChangedProperty(ByVal sender As Object, ByVal e As EventArgs) Implements ITypeEditor.ChangedProperty

    Public Function Clone() As ITypeEditor Implements ITypeEditor.Clone
        Dim c As New Software.SettingEditor.IntegerArrayEditor
        c.TextBox1.Text = Me.TextBox1.Text
        Return c
    End Function

    ''' <summary>
    ''' Each text line becomes one array element, passed on as text with no number check.
    ''' </summary>
    Public Function GetEditData() As String Implements ITypeEditor.GetEditData
        Return TypeConverter.StringArrayConverter.ToDBString(Me.TextBox1.Lines)
    End Function

    ''' <summary>
    ''' If the stored text cannot be extracted, the exception is dropped and the box keeps its
    ''' previous lines.
    ''' </summary>
    Public Sub LoadEditData(ByVal data As String) Implements ITypeEditor.LoadEditData
        Try
            Me.TextBox1.Lines = TypeConverter.StringArrayConverter.Extract(data)
        Catch ex As Exception

        End Try
    End Sub

    Public Property Modified() As Boolean Implements ITypeEditor.Modified
        Get
            Return Me.TextBox1.Modified
        End Get
        Set(ByVal value As Boolean)
            Me.TextBox1.Modified = value
        End Set
    End Property

    Private Sub TextBox1_MultilineChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.MultilineChanged
        RaiseEvent ChangedProperty(Me, e)
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Setting Lines in LoadEditData also lands here, so a host wanting a clean state must
        ' clear Modified after loading.
        Modified = True
        RaiseEvent ChangedProperty(Me, e)
    End Sub
End Class
End Namespace
