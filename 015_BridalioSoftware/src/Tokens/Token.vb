Imports Bridalio.Software
Namespace Global.Tokens
Class Token
  Private mType, mNumber As Integer
  Private mValue As String

  ReadOnly Property Type() As Integer
    Get
      Return mType
    End Get
  End Property

  Public Function GetNumber() As Integer
    Return mNumber
  End Function

  ReadOnly Property Value() As String
    Get
      Return mValue
    End Get
  End Property

  ''' <summary>
  ''' The first argument is what GetNumber returns; the type comes second, then the value.
  ''' </summary>
  Sub New(ByVal Number As Integer, ByVal Type As Integer, ByVal Value As String)
    mNumber = Number
    mType = Type
    mValue = Value
  End Sub

End Class

End Namespace
