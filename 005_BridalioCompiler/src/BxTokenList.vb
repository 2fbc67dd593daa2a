Imports System.Text

''' <summary>
''' List of Tokens
''' </summary>
Public Class BxTokenList
  Inherits LinkedList(Of BxToken)

  Public Overrides Function ToString() As String
    Dim sb As New Text.StringBuilder()

    For Each token As BxToken In Me
      ' Text holds the content without quotes, so quotes are put back; escapes are not restored
      ' here.
      If token.ID = BxTokenID.StringLiteral Then
        'put " into string
        sb.Append("""" & token.Text & """")
      ElseIf token.ID = BxTokenID.CharacterConstant Then
        'put ' into string
        sb.Append("'" & token.Text & "'")
      Else
        sb.Append(token.Text)
      End If
    Next
    Return sb.ToString
  End Function

  Public Sub Trim()
    TrimStart()
    TrimEnd()
  End Sub
  Public Sub TrimStart()
    Dim node As LinkedListNode(Of BxToken) = Me.First
    While node IsNot Nothing AndAlso
      node.Value.ID = BxTokenID.Whitespace
      ' Step to the next node before removing, because RemoveFirst detaches this node and its Next
      ' would then be Nothing.
      node = node.Next
      Me.RemoveFirst()
    End While
  End Sub
  Public Sub TrimEnd()
    Dim node As LinkedListNode(Of BxToken) = Me.Last
    While node IsNot Nothing AndAlso
      node.Value.ID = BxTokenID.Whitespace
      ' Step back before RemoveLast for the same reason: a removed node no longer links to its
      ' neighbours.
      node = node.Previous
      Me.RemoveLast()
    End While
  End Sub

  Public Sub CutAllWhiteSpaces()
    Dim node As LinkedListNode(Of BxToken) = Me.Last

    While node IsNot Nothing
      node = node.Previous
      ' Each step checks the node after the current one, so the first node is never checked here;
      ' the check after the loop covers it.
      If node IsNot Nothing AndAlso
        node.Next IsNot Nothing AndAlso
        node.Next.Value.ID = BxTokenID.Whitespace Then
        Me.Remove(node.Next)
      End If
    End While
    If Me.First IsNot Nothing AndAlso
       Me.First.Value.ID = BxTokenID.Whitespace Then
      Me.RemoveFirst()
    End If
  End Sub

  Public Sub IndicateStringTextLikeIncludeLine()

    For Each token As BxToken In Me
      If token.ID = BxTokenID.StringLiteral Then
        ' Rebuilt from the raw text with all outer quotes stripped, so escape sequences stay as
        ' written, as in an include path.
        token.SetText(token.OriginalText.Trim(""""c))
        If token.Text.Contains("""") Then
          ' The error is reported but the token keeps its text.
          BxCompiler.AddError(BxErrorID.InvalidPathCharError, token)
        End If
      End If
    Next
  End Sub

  Public Function CloneList() As BxTokenList
    Dim result As New BxTokenList
    Dim node As LinkedListNode(Of BxToken) = Me.First
    While (node IsNot Nothing)
      ' A node belongs to one list only, so each clone gets a new node.
      Dim token As BxToken = node.Value.Clone
      result.AddLast(New LinkedListNode(Of BxToken)(token))
      node = node.Next
    End While
    Return result
  End Function

  Public Overloads Function ContainsText(ByVal txt As String) As Boolean
    Dim result As Boolean = False
    Dim node As LinkedListNode(Of BxToken) = Me.First
    While node IsNot Nothing AndAlso Not result
      ' Case-sensitive ordinal match; the loop stops at the first hit.
      If node.Value.Text.Equals(txt) Then
        result = True
      Else
        node = node.Next
      End If
    End While
    Return result
  End Function

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim lst As BxTokenList = TryCast(obj, BxTokenList)

    If lst Is Nothing OrElse Me.Count <> lst.Count Then
      Return False
    End If
    If Me.Count = 0 Then
      Return True
    End If

    Dim thisnode As LinkedListNode(Of BxToken) = Me.First
    Dim testnode As LinkedListNode(Of BxToken) = lst.First

    While thisnode IsNot Nothing
      ' Compares only OriginalText, not ID or Text; testnode cannot run out first since the counts
      ' are equal.
      If Not thisnode.Value.OriginalText.Equals(testnode.Value.OriginalText, StringComparison.InvariantCulture) Then
        Return False
      Else
        thisnode = thisnode.Next
        testnode = testnode.Next
      End If
    End While
    Return True

  End Function

  Public Sub InsertListAfter(ByVal node As LinkedListNode(Of BxToken))
    ' Walks backwards and inserts each value right after node, so the inserted run keeps this
    ' list's order; this list itself is left unchanged.
    Dim lnode As LinkedListNode(Of BxToken) = Me.Last
    While lnode IsNot Nothing
      node.List.AddAfter(node, lnode.Value)
      lnode = lnode.Previous
    End While
  End Sub

  Public Sub InsertListBefore(ByVal node As LinkedListNode(Of BxToken))
    ' Each value goes directly before node, so walking forwards keeps the order.
    Dim lnode As LinkedListNode(Of BxToken) = Me.First
    While lnode IsNot Nothing
      node.List.AddBefore(node, lnode.Value)
      lnode = lnode.Next
    End While
  End Sub

End Class

''' <summary>
''' Queue of Tokens
''' </summary>
Public Class BxTokenQueue
  Inherits Queue(Of BxToken)

  Private Shared Function DoReplacements(ByVal txt As String) As String
    ' Backslashes must be doubled first, or the backslashes added below would be doubled too, e.g.
    ' a tab would come out as \\t instead of \t.
    txt = txt.Replace("\", "\\")
    txt = txt.Replace(vbTab, "\t")
    txt = txt.Replace(vbBack, "\b")
    txt = txt.Replace(vbLf, "\n")
    txt = txt.Replace(vbCr, "\r")
    txt = txt.Replace("""", "\""")
    txt = txt.Replace("'", "\'")
    Return txt
  End Function

  ''' <summary>
  ''' spezielle Ausgabefunktion, die die Strings wieder richtig setzt
  ''' </summary>
  Friend Function GetOutputString() As String
    ' Reads a copy, so the queue keeps its tokens.
    Dim tokens() As BxToken = Me.ToArray
    Dim sb As New StringBuilder

    For Each token As BxToken In tokens
      If token.ID = BxTokenID.StringLiteral Then
        ' String literals are escaped and quoted.
        sb.Append(""""c & DoReplacements(token.Text) & """"c)
      ElseIf token.ID = BxTokenID.CharacterConstant Then
        ' A character constant keeps its quotes and any L prefix in its spelling, so only the
        ' characters between the quotes are escaped.
        Dim quote As Integer = token.Text.IndexOf("'"c)
        sb.Append(token.Text.Substring(0, quote + 1) & DoReplacements(token.Text.Substring(quote + 1, token.Text.Length - quote - 2)) & "'"c)
      Else
        sb.Append(token.Text)
      End If
    Next
    Return sb.ToString
  End Function

  Friend Function Test_ToArray() As BxToken()
    Return Me.ToArray
  End Function


End Class
