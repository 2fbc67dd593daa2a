Namespace Bridalio.Progstudio
''' <summary>
''' This class has no members.
''' </summary>
Public Class SvnPlugin

End Class
End Namespace
