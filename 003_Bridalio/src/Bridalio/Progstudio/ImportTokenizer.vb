Imports System.Collections.Generic
Imports System.IO

Namespace Bridalio.Progstudio

  Public Class ImportTokenizer

    Private _LineNumber As Integer
    Private _ColNumber As Integer
    Private _Tokens As New List(Of ImportToken)
    ''' <summary>
    ''' The builder adds to this tokenizer's list and reads its current line and column, so its
    ''' tokens and the ones added directly stay in source order.
    ''' </summary>
    Private _Builder As New TokenBuilder(Me)

    Private Class TokenBuilder

      Private _Tokenizer As ImportTokenizer
      Private _Token As New Text.StringBuilder
      Private _TokenStartColumn As Integer
      Private _TokenStart As Boolean


      Public Sub New(ByVal importTokenizer As ImportTokenizer)
        _Tokenizer = importTokenizer
      End Sub

      Public Sub AppendChar(ByVal [char] As Char)
        If Not _TokenStart Then
          ' Remember the column number at the start of the token
          _TokenStartColumn = _Tokenizer._ColNumber
          _TokenStart = True
        End If

        ' Add character value
        _Token.Append([char])
      End Sub

      Public Sub FlushOther()
        EmitToken(TokenType.Other)
      End Sub

      Public Sub EmitToken(ByVal typ As TokenType)
        ' Partial Strings verwerfen
        _TokenStart = False

        ' Only an empty Other token is dropped. An empty band from "" or an empty label is still
        ' added.
        If typ = TokenType.Other AndAlso _Token.Length = 0 Then
          Return
        End If

        ' Token hinzufügen
        _Tokenizer._Tokens.Add(New ImportToken(_Tokenizer._LineNumber, _TokenStartColumn, typ, _Token.ToString()))
        _Token.Length = 0
      End Sub

    End Class

#Region "Constructor"
    Public Sub New()
    End Sub
#End Region

    Private Sub ResetTokenizer()
      _Tokens.Clear()
      _LineNumber = 0
    End Sub

    Public Function TokenizeText(ByVal text As String) As ImportTokenCollection
      Me.ResetTokenizer()

      Dim _Line As String
      ' ReadLine splits on CR, LF or CR LF. A trailing line break adds no empty line, and empty
      ' text gives no tokens.
      Dim _Sr As New StringReader(text)
      Do
        _Line = _Sr.ReadLine()
        If _Line Is Nothing Then
          Exit Do
        End If

        ' Tokenize a single line
        InternalTokenizeLine(_Line)
      Loop

      ' ToArray copies, so reusing the tokenizer leaves this collection as it is.
      Return New ImportTokenCollection(_Tokens.ToArray())
    End Function

    ''' <summary>
    ''' Example: "LOOP: NOP" gives Label "LOOP", Blank " ", Other "NOP" and NewLine. A space before
    ''' the colon gives an empty Label, because the text was already flushed.
    ''' </summary>
    Private Sub InternalTokenizeLine(ByVal line As String)
      _LineNumber += 1

      Dim [char] As Char
      ' Both flags are local, so an unclosed quote or a whitespace run ends with the line.
      Dim _CharValue As Boolean
      Dim _WithSpaces As Boolean

      ' Finally adds a CR LF NewLine token for every line, whatever its original ending, even when
      ' tokenizing throws.
      Try
        ' The loop runs on the field, so TokenBuilder sees the current column.
        For _ColNumber = 0 To line.Length - 1
          [char] = line.Chars(_ColNumber)

          ' Inside quotes every character except the quote goes into the band, including ";", ","
          ' and ":".
          If _CharValue And Not [char] = """"c Then
            ' Add single char to char band
            _Builder.AppendChar([char])
          ElseIf _WithSpaces And Char.IsWhiteSpace([char]) Then
            ' Add single char to char band
            _Builder.AppendChar([char])
          Else
            ' The first non-blank character closes the run as one Blank token and is then handled
            ' below.
            If _WithSpaces AndAlso Not Char.IsWhiteSpace([char]) Then
              _Builder.EmitToken(TokenType.Blank)
              _WithSpaces = False
            End If

            ' Verhindern, dass etwas nach dem Bemerkungszeichen als Token erkannt wird.
            If [char] = "'"c OrElse [char] = ";"c Then
              ' Überprüfen, ob wir nicht im Characterband sind.
              If Not _CharValue Then
                _Builder.FlushOther()
                ' A comment character at the end of the line adds no Comment token. Otherwise the
                ' rest of the line follows the assembler's comment mark: "MOV A ;x" gives "; x"
                ' at the column of ";".
                If line.Length - 1 < _ColNumber + 1 Then
                  Exit For
                End If
                _Tokens.Add(New ImportToken(_LineNumber, _ColNumber, TokenType.Comment, "; " + line.Substring(_ColNumber + 1, line.Length - (_ColNumber + 1))))
                Exit For
              End If
            End If

            ' Quote characters are not stored.
            If [char] = """"c Then
              _CharValue = Not _CharValue

              If Not _CharValue Then
                ' String Ende gefunden. Token hinzufügen
                _Builder.EmitToken(TokenType.Characterband)
              Else
                ' Neuen Characterband beginnen.
                _Builder.FlushOther()
              End If
            ElseIf [char] = ","c Then
              ' Neuen Delimiter beginnen.
              _Builder.FlushOther()
              ' Each delimiter ends the pending text and becomes a one-character token.
              _Tokens.Add(New ImportToken(_LineNumber, _ColNumber, TokenType.Comma, [char]))
            ElseIf [char] = "+"c Then
              ' Neuen Delimiter beginnen.
              _Builder.FlushOther()
              _Tokens.Add(New ImportToken(_LineNumber, _ColNumber, TokenType.Plus, [char]))
            ElseIf [char] = "-"c Then
              ' Neuen Delimiter beginnen.
              _Builder.FlushOther()
              _Tokens.Add(New ImportToken(_LineNumber, _ColNumber, TokenType.Minus, [char]))
            ElseIf [char] = "\"c Then
              ' Neuen Delimiter beginnen.
              _Builder.FlushOther()
              _Tokens.Add(New ImportToken(_LineNumber, _ColNumber, TokenType.Backslash, [char]))
            ElseIf [char] = "/"c Then
              ' Neuen Delimiter beginnen.
              _Builder.FlushOther()
              _Tokens.Add(New ImportToken(_LineNumber, _ColNumber, TokenType.Division, [char]))
            ElseIf [char] = "<"c Then
              ' Neuen Delimiter beginnen.
              _Builder.FlushOther()
              _Tokens.Add(New ImportToken(_LineNumber, _ColNumber, TokenType.LessThan, [char]))
            ElseIf [char] = ">"c Then
              ' Neuen Delimiter beginnen.
              _Builder.FlushOther()
              _Tokens.Add(New ImportToken(_LineNumber, _ColNumber, TokenType.GreaterThan, [char]))
            ElseIf [char] = ":"c Then
              ' Label erkannt. Aktuelle Zeichenkette als Type Label verwenden
              _Builder.EmitToken(TokenType.Label)
            ElseIf Char.IsWhiteSpace([char]) Then
              ' Leerzeichen erkannt. Token zusammensuchen, bis Text erreicht ist.
              ' Dann in Blank umwandeln
              _Builder.FlushOther()
              _WithSpaces = True
              _Builder.AppendChar([char])
            Else
              ' Sonstigen Char hinzufügen
              _Builder.AppendChar([char])
            End If
          End If
        Next

        ' A line ending inside quotes flushes the partial band as an Other token.
        If _WithSpaces Then
          ' Whitespaces gefunden, nochmal Blank einfügen
          _Builder.EmitToken(TokenType.Blank)
        Else
          ' Aktuelles Token hinzufügen
          _Builder.FlushOther()
        End If
      Finally
        ' Neue Zeile hinzufügen
        _Tokens.Add(New ImportToken(_LineNumber, line.Length, TokenType.NewLine, vbCr + vbLf))
      End Try
    End Sub

  End Class

End Namespace
