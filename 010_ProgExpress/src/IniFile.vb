Imports Bridalio.Shared.Utitilities
''' <summary>
''' Declares no members of its own.
''' </summary>
Public Class IniFile

End Class
