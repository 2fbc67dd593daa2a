Option Explicit On
Option Strict On
''' <summary>
''' Immutable ID, type and default value for one setting. The type is stored in SettingsValue.Type
''' and compared during migration.
''' </summary>
Friend Class SettingItem

    Public ReadOnly Property Type() As Integer
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            Return _Type
        End Get
    End Property

    Public ReadOnly Property ID() As Integer
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            Return _Id
        End Get
    End Property

    Public ReadOnly Property Value() As String
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            Return _Value
        End Get
    End Property

    Private _Type As Integer
    Private _Id As Integer
    Private _Value As String

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New(ByVal id As Integer, ByVal type As Integer, ByVal value As String)
        _Id = id
        _Type = type
        _Value = value
    End Sub
End Class
