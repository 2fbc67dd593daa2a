Namespace SymbolEntries
''' <summary>
''' Plain data holder with public mutable fields. Value is kept as text rather than parsed into a
''' number.
''' </summary>
Friend Class SymbolEntry
    Public Name As String
    Public Value As String
    Public Line As Integer
    Public Column As Integer
    Public IsEnabled As Boolean

    Public Sub New(ByVal aName As String, ByVal aValue As String, ByVal aLine As Integer, ByVal aColumn As Integer, ByVal aIsEnabled As Boolean)
        Name = aName
        Value = aValue
        Line = aLine
        Column = aColumn
        IsEnabled = aIsEnabled
    End Sub

End Class
End Namespace
