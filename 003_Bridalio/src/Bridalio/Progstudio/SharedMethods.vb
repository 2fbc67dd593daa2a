Imports System.Drawing.Text

Namespace Bridalio.Progstudio
Public Class SharedMethods
    ''' <summary>
    ''' Message box captioned "Company - Product" from assembly info; returns the button pressed.
    ''' </summary>
    Public Shared Function Msg(ByVal text As String, ByVal style As MsgBoxStyle) As MsgBoxResult
        Dim caption As String = String.Format("{0} - {1}", My.Application.Info.CompanyName, My.Application.Info.ProductName)
        Return MsgBox(text, style, caption)
    End Function
End Class
End Namespace
