''' <summary>
''' Adds no members. Size and scaling come from the designer part.
''' </summary>
Public Class Project

End Class
