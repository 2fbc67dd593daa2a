Imports Bridalio.Shared.Text

''' <summary>
''' One diagnostic entry. Callers pass an empty FilePath and -1 for Line and Column when no source
''' position is known.
''' </summary>
Public Class BxCompilerErrorItem
  Public ReadOnly Property ErrorType() As BxErrorType
  Public ReadOnly Property Description() As String
  Public ReadOnly Property Line() As Integer
  Public ReadOnly Property Column() As Integer
  Public ReadOnly Property FilePath() As String

  Public ReadOnly Property IsWarning() As Boolean
    Get
      Return _ErrorType = BxErrorType.Warning
    End Get
  End Property

  Public ReadOnly Property IsError() As Boolean
    Get
      Return _ErrorType = BxErrorType.Error
    End Get
  End Property

  Public Sub New(ByVal description As String, ByVal filePath As String, ByVal line As Integer, ByVal column As Integer, ByVal typ As BxErrorType)
    MyBase.New()
    If description Is Nothing Then Throw New ArgumentNullException("description")
    If filePath Is Nothing Then Throw New ArgumentNullException("filePath")
    _FilePath = filePath
    Me.Description = description
    Me.Line = line
    Me.Column = column
    Me.ErrorType = typ
  End Sub
End Class

Public Class BxCompilerErrorList
  Inherits Collections.ObjectModel.Collection(Of BxCompilerErrorItem)

  ''' <summary>
  ''' Counts are indexed by the numeric ErrorType value. Slots 1, 2 and 3 back ErrorCount,
  ''' WarningsCount and MessageCount. A value above 3 throws before the item is stored.
  ''' </summary>
  Private ReadOnly _ErrTypeCntArr(3) As Integer
  Private ReadOnly _StandardErrorMessages As BxCompilerErrorMessages

  Public ReadOnly Property ErrorCount As Integer
    Get
      Return _ErrTypeCntArr(1)
    End Get
  End Property

  Public ReadOnly Property WarningsCount As Integer
    Get
      Return _ErrTypeCntArr(2)
    End Get
  End Property

  Public ReadOnly Property MessageCount As Integer
    Get
      Return _ErrTypeCntArr(3)
    End Get
  End Property

  Public Sub New()
    MyBase.New()
    _StandardErrorMessages = New BxCompilerErrorMessages()
  End Sub
  ''' <summary>
  ''' Clear calls only this override and not RemoveItem, so the counts must be reset here.
  ''' </summary>
  Protected Overrides Sub ClearItems()
    Array.Clear(_ErrTypeCntArr, 0, _ErrTypeCntArr.Length)
    MyBase.ClearItems()
  End Sub
  ''' <summary>
  ''' All four overrides keep the counts in step with the items, however the list is changed.
  ''' </summary>
  Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As BxCompilerErrorItem)
    _ErrTypeCntArr(item.ErrorType) += 1
    MyBase.InsertItem(index, item)
  End Sub
  Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As BxCompilerErrorItem)
    ' The replaced item's type is counted down before the new one is counted up.
    _ErrTypeCntArr(Me(index).ErrorType) -= 1
    _ErrTypeCntArr(item.ErrorType) += 1
    MyBase.SetItem(index, item)
  End Sub
  Protected Overrides Sub RemoveItem(ByVal index As Integer)
    _ErrTypeCntArr(Me(index).ErrorType) -= 1
    MyBase.RemoveItem(index)
  End Sub

  <DebuggerStepThrough()> _
  Public Overloads Sub Add(ByVal errID As BxErrorID)

    ' The message text comes from the standard table by numeric id; there is no position.
    Me.Add(CInt(errID), String.Empty, -1, -1, BxErrorType.Error)

  End Sub
  <DebuggerStepThrough()> _
  Public Overloads Sub Add(ByVal typ As BxErrorType, ByVal msg As String)

    Me.Add(New BxCompilerErrorItem(msg, "", -1, -1, typ))

  End Sub
  <DebuggerStepThrough()> _
  Public Overloads Sub AddFormat(ByVal typ As BxErrorType, ByVal msg As String, ByVal ParamArray args As Object())

    Me.Add(New BxCompilerErrorItem(String.Format(msg, args), "", -1, -1, typ))

  End Sub
  Public Overloads Sub Add(ByVal id As Integer, ByVal tok As BxToken, ByVal typ As BxErrorType)
    If tok Is Nothing Then
      Me.Add(id, String.Empty, -1, -1, String.Empty, typ)

    Else
      Me.Add(id, tok.Position.FilePath, tok.Position.LineNumber + 1, tok.Position.ColumnNumber + 1, String.Empty, typ)

    End If
  End Sub
  <DebuggerStepThrough()> _
  Public Overloads Sub Add(ByVal id As Integer, ByVal filePath As String, ByVal line As Integer, ByVal column As Integer, ByVal typ As BxErrorType)

    Me.Add(id, filePath, line, column, String.Empty, typ)

  End Sub
  Public Overloads Sub Add(ByVal id As Integer, ByVal tok As BxToken, ByVal extra As String, ByVal typ As BxErrorType)
    If tok Is Nothing Then Throw New ArgumentNullException("tok")
    Me.Add(id, tok.Position.FilePath, tok.Position.LineNumber + 1, tok.Position.ColumnNumber + 1, extra, typ)
  End Sub

  <DebuggerStepThrough()> _
  Public Overloads Sub Add(ByVal id As Integer, ByVal filePath As String, ByVal line As Integer, ByVal column As Integer, ByVal extra As String, ByVal typ As BxErrorType)
    If filePath Is Nothing Then Throw New ArgumentNullException("filePath")
    If extra Is Nothing Then Throw New ArgumentNullException("extra")
    ' An unknown id throws instead of producing an entry with empty text.
    If Not _StandardErrorMessages.Contains(id) Then
      Throw New NotSupportedException("Error id not found.")
    End If
    Me.Add(New BxCompilerErrorItem(_StandardErrorMessages(id) & extra, filePath, line, column, typ))
  End Sub

  <DebuggerStepThrough()> _
  Public Overloads Sub Add(ByVal errorText As String, ByVal errorToken As BxToken, ByVal errorTyp As BxErrorType)
    If errorToken Is Nothing Then
      Me.Add(New BxCompilerErrorItem(errorText, String.Empty, -1, -1, errorTyp))
    Else
      ' Here the token position is stored as is, without the +1 that the id-based overloads add.
      Me.Add(New BxCompilerErrorItem(errorText, errorToken.Position.FilePath, errorToken.Position.LineNumber, errorToken.Position.ColumnNumber, errorTyp))
    End If
  End Sub

  <DebuggerStepThrough()> _
  Public Overloads Sub Add(ByVal id As BxErrorID, ByVal errorToken As BxToken, ByVal typ As BxErrorType, ByVal x As String)
    ' The standard message is used as a format string, with x filling placeholder {0}.
    Me.Add(New BxCompilerErrorItem(String.Format(_StandardErrorMessages(CInt(id)), x), errorToken.Position.FilePath, errorToken.Position.LineNumber, errorToken.Position.ColumnNumber, typ))

  End Sub
End Class
