Namespace Bridalio.Progstudio

  Public Class TextCreater
    Inherits AbstractConverter

    ''' <summary>
    ''' The tokenizer drops colons and double quotes. Labels get their colon back, and character
    ''' bands come back in single quotes. Other tokens, comments included, are appended as they
    ''' stand.
    ''' </summary>
    Private Sub CreateTextFromTokens(ByVal file As FileContent)
      ' Neuen Textblock erzeugen
      Dim _NewText As Text.StringBuilder = New System.Text.StringBuilder

      ' Wörter der Datei anhängen
      For _Token As Integer = 0 To file.Tokens.Count - 1
        If file.Tokens(_Token).Type = TokenType.Label Then
          _NewText.Append(file.Tokens(_Token).Text + ":")
        ElseIf file.Tokens(_Token).Type = TokenType.Characterband Then
          _NewText.Append("'" + file.Tokens(_Token).Text + "'")
        Else
          _NewText.Append(file.Tokens(_Token).Text)
        End If
      Next _Token

      ' Replaces any earlier text. The tokens stay unchanged.
      file.Text = _NewText.ToString()
    End Sub

    Public Overrides Sub ConvertAllContents(ByVal contents As FileContentCollection)
      ' Label Namen extrahieren
      For Each _File As FileContent In contents
        ' Wörter in der Datei extrahieren
        CreateTextFromTokens(_File)
      Next _File

    End Sub

  End Class

End Namespace
