Namespace Bridalio.Progstudio
''' <summary>
''' Adds no members, so CreateProject still throws NotImplementedException here.
''' </summary>
Public Class BxProjectTemplatePlaceholder

End Class
End Namespace
