Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Namespace Bridalio.Progstudio

  Public Class DeepLabelNameChecking
    Inherits AbstractConverter

    Private _LabelNames As New List(Of String)
    Private _VarNames As New List(Of String)

    ''' <summary>
    ''' A name starts with an ASCII or Latin-1 letter, "_", "?", "²", "³" or "µ". Digits are allowed
    ''' only after the first character.
    ''' </summary>
    Private Const REGEX_NAME As String = "[\u0041-\u005A\u0061-\u007A\u00C0-\u00D6" +
                                 "\u00D8-\u00F6\u00F8-\u00FF\u005F\u003F\u00B2\u00B3\u00B5]" +
                                 "[\u0041-\u005A\u0061-\u007A\u00C0-\u00D6\u00D8-\u00F6\u00F8-\u00FF\u005F\u003F\u00B2\u00B3" +
                                 "\u00B5\u0030-\u0039]*"

    ''' <summary>
    ''' A non-word character must follow the keyword. TextCreater ends every line with CR LF, so the
    ''' last line still matches. Example: "COUNT DATA 30h" yields COUNT.
    ''' </summary>
    Private Const REGEX_IDENTIFIER As String = "^\s*(?<identifier>" + REGEX_NAME + ")\s+(DATA|BIT|EQU)\W"

    Private Sub ExtractLabelNames(ByVal file As FileContent)
      For _Token As Integer = 0 To file.Tokens.Count - 1
        ' Names keep their case. A label defined in several files is listed once per definition.
        If file.Tokens(_Token).Type = TokenType.Label Then
          _LabelNames.Add(file.Tokens(_Token).Text)
        End If
      Next _Token

    End Sub

    Private Sub ExtractVarNames(ByVal file As FileContent)

      Dim _Matches As MatchCollection = Regex.Matches(file.Text, REGEX_IDENTIFIER, RegexOptions.Multiline Or RegexOptions.IgnoreCase Or RegexOptions.Compiled)
      If _Matches.Count > 0 Then
        For Each _Match As Match In _Matches
          ' Stored upper-cased, so the check below ignores case.
          Dim _VarName As String = _Match.Groups("identifier").Value.ToUpper()

          _VarNames.Add(_VarName)
        Next _Match
      End If
    End Sub

    Private Sub CheckLabelsInVarNames(ByVal allFiles As FileContentCollection)
      For Each _LabelName As String In _LabelNames
        ' A label containing "?" is renamed even without a clash.
        If _VarNames.Contains(_LabelName.ToUpper()) OrElse _LabelName.Contains("?") Then
          ChangeLabelName(_LabelName, allFiles)
        End If
      Next _LabelName
    End Sub

    Private Sub ChangeLabelName(ByVal labelName As String, ByVal allFiles As FileContentCollection)

      Dim _LabelNameProtected As String = Regex.Replace(labelName, "\?", "_")

      Dim _BandToHandleAsHere As String = "(?<type>((goto)|(CASE))\s+)?(?<nolinebreak>[^\n\d]*)(?<buchstabe>\" + labelName + ")"

      ' Every file is rewritten, since a label may be used outside the file that defines it.
      For Each _File As FileContent In allFiles

        _File.Text = Regex.Replace(_File.Text, "(?<type>((goto)|(CASE))\s+)?(?<nolinebreak>[^\n\d]*)(?<buchstabe>\" + labelName + ")", "${type}${nolinebreak}" + _LabelNameProtected, RegexOptions.IgnoreCase)

        _File.Text = Regex.Replace(_File.Text, "(?<!(\.|\d|-))" + _BandToHandleAsHere + "\s*(?!\.|:|\d|-[^>])", "${type}${nolinebreak}" + _LabelNameProtected,
                                   RegexOptions.IgnoreCase)

        _File.Text = Regex.Replace(_File.Text, "goto\s+" + _BandToHandleAsHere, "goto ${nolinebreak}" + _LabelNameProtected, RegexOptions.IgnoreCase)
        _File.Text = Regex.Replace(_File.Text, "goto\s+" + _BandToHandleAsHere, "goto ${nolinebreak}" + _LabelNameProtected, RegexOptions.IgnoreCase)
      Next _File

    End Sub

    Public Overrides Sub ConvertAllContents(ByVal contents As FileContentCollection)
      ' The instance is shared by all conversions, so names from the previous call must go.
      _LabelNames.Clear()
      _VarNames.Clear()

      ' Label Namen extrahieren
      For Each _File As FileContent In contents
        ' Wörter in der Datei extrahieren
        ExtractLabelNames(_File)

        ExtractVarNames(_File)
      Next _File

      ' Names from all files are collected first, so a label clashes with a variable in any file.
      CheckLabelsInVarNames(contents)

    End Sub

  End Class

End Namespace
