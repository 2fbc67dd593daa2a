''' <summary>
''' Klasse digraph/trigraph According to German Norm DIN ISO/IEC 646 T.6 Aug.95
''' </summary>
Public Class BxTrigraphDictionary
  Inherits Dictionary(Of String, Char)

  Sub New()
    ' Add throws on a duplicate key.
    Add("??=", "#"c)
    Add("??/", "\"c)
    Add("??'", "^"c)
    Add("??(", "["c)
    Add("??)", "]"c)
    Add("??!", "|"c)
    Add("??<", "{"c)
    Add("??>", "}"c)
    Add("??-", "~"c)
  End Sub

  Public Shared Function IsTrigraphEndChar(ByVal value As Char) As Boolean
    ' Holds the third character of every key added in New; keep both in step.
    Const kindOfEndChar As String = "=/'()!<>-"
    Return kindOfEndChar.Contains(value)
  End Function

End Class
