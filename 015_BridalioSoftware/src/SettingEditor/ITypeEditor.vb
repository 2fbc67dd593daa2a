Namespace SettingEditor
    ''' <summary>
    ''' A settings editor exchanges its value as text through LoadEditData and GetEditData.
    ''' </summary>
    Public Interface ITypeEditor

        Property Modified() As Boolean

        Event ChangedProperty As EventHandler

        Function Clone() As ITypeEditor

        Sub LoadEditData(ByVal data As String)

        Function GetEditData() As String

    End Interface
End Namespace
