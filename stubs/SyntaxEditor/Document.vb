' Stand-in for the document model of the ActiproSoftware.SyntaxEditor editor control: the text
' (lines separated by line feeds), its lines, offset/position conversions, undo and redo, the
' modified mark, and after every change the tokens, the outlining and the indicators brought up
' to date. Written from what the IDE calls; the real product is not served.

Namespace ActiproSoftware.SyntaxEditor

    ''' <summary>A place in the text: line and character, both counted from 0.</summary>
    Public Structure Position
        Private ReadOnly myLine As Integer
        Private ReadOnly myCharacter As Integer

        Public Sub New(ByVal line As Integer, ByVal character As Integer)
            myLine = line
            myCharacter = character
        End Sub

        Public ReadOnly Property Line As Integer
            Get
                Return myLine
            End Get
        End Property

        Public ReadOnly Property Character As Integer
            Get
                Return myCharacter
            End Get
        End Property
    End Structure

    ''' <summary>What kind of change a modification is.</summary>
    <Flags()>
    Public Enum DocumentModificationFlags
        None = 0
        ''' <summary>An undo or redo of earlier changes.</summary>
        UndoRedo = 1
        ''' <summary>The whole text was replaced by setting Document.Text (a file was loaded).</summary>
        LoadText = 64
    End Enum

    ''' <summary>One change of the document, handed to the semantic parser after it.</summary>
    Public Class DocumentModification
        Private ReadOnly myFlags As DocumentModificationFlags

        Friend Sub New(ByVal flags As DocumentModificationFlags)
            myFlags = flags
        End Sub

        Public Function HasFlag(ByVal flag As DocumentModificationFlags) As Boolean
            Return (myFlags And flag) = flag
        End Function
    End Class

    ''' <summary>
    ''' One line of the document. Text holds the line with its line feed (the last line has none);
    ''' Length counts the characters without it.
    ''' </summary>
    Public Class DocumentLine
        Private ReadOnly myStart As Integer
        Private ReadOnly myLength As Integer
        Private ReadOnly myText As String

        Friend Sub New(ByVal start As Integer, ByVal length As Integer, ByVal text As String)
            myStart = start
            myLength = length
            myText = text
        End Sub

        Public ReadOnly Property StartOffset As Integer
            Get
                Return myStart
            End Get
        End Property

        Public ReadOnly Property Length As Integer
            Get
                Return myLength
            End Get
        End Property

        Public ReadOnly Property Text As String
            Get
                Return myText
            End Get
        End Property
    End Class

    ''' <summary>The lines of a document, read from its current text.</summary>
    Public Class DocumentLineCollection
        Private ReadOnly myDocument As Document

        Friend Sub New(ByVal document As Document)
            myDocument = document
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return myDocument.LineStarts.Count
            End Get
        End Property

        ''' <summary>Throws ArgumentOutOfRangeException for a line outside the document.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As DocumentLine
            Get
                Dim starts = myDocument.LineStarts
                If index < 0 OrElse index >= starts.Count Then Throw New ArgumentOutOfRangeException("index")
                Dim text As String = myDocument.Text
                Dim start As Integer = starts(index)
                Dim [next] As Integer = If(index + 1 < starts.Count, starts(index + 1), text.Length)
                Dim length As Integer = If(index + 1 < starts.Count, [next] - start - 1, [next] - start)
                Return New DocumentLine(start, length, text.Substring(start, [next] - start))
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The text of an editor. Every change goes through ReplaceText (or undo/redo), is recorded for
    ''' undo, moves the indicators behind it, and is followed by a new tokenizing and outlining
    ''' pass with the language's semantic parser. BeginUpdate/EndUpdate make several changes one
    ''' undo step and one pass.
    ''' </summary>
    Public Class Document

        Private Class TextOperation
            Public Offset As Integer
            Public Removed As String
            Public Inserted As String
        End Class

        Private Class UndoStep
            Public ReadOnly Operations As New List(Of TextOperation)
            Public Typing As Boolean
        End Class

        Private myText As String = String.Empty
        Private ReadOnly myLineStarts As New List(Of Integer) From {0}
        Private myFilename As String
        Private myModified As Boolean
        Private myLanguage As SyntaxLanguage
        Private myTokens As New TokenCollection(New List(Of Token)())
        Private myTokenList As New List(Of Token)
        Private ReadOnly myLines As DocumentLineCollection
        Private ReadOnly myIndicators As IndicatorCollection
        Private ReadOnly myOutlining As DocumentOutlining
        Private ReadOnly myUndo As New List(Of UndoStep)
        Private ReadOnly myRedo As New List(Of UndoStep)
        Private myGroup As UndoStep
        Private myUpdateDepth As Integer
        Private myPendingFlags As DocumentModificationFlags
        Private myPendingChange As Boolean
        ''' <summary>Collapsed outlining nodes (key and start) carried through the pending changes.</summary>
        Private myKeptCollapsed As List(Of KeyValuePair(Of String, Integer))
        Private myLastChangeEnd As Integer

        ''' <summary>Raised after each change (or group of changes), once tokens and outlining are new.</summary>
        Public Event TextChanged As EventHandler
        Public Event ModifiedChanged As EventHandler
        ''' <summary>Raised for each single text operation: offset, removed length, inserted length.</summary>
        Friend Event TextOperationApplied(ByVal offset As Integer, ByVal removedLength As Integer, ByVal insertedLength As Integer)
        ''' <summary>textChanged: False when only indicators or outlining changed.</summary>
        Friend Event Changed(ByVal flags As DocumentModificationFlags, ByVal textChanged As Boolean)

        Public Sub New()
            myLines = New DocumentLineCollection(Me)
            myIndicators = New IndicatorCollection(Me)
            myOutlining = New DocumentOutlining(Me)
        End Sub

        ''' <summary>
        ''' The whole text. Setting it loads a new text: line ends become line feeds, the undo
        ''' history is cleared and the document counts as unmodified.
        ''' </summary>
        Public Property Text As String
            Get
                Return myText
            End Get
            Set(ByVal value As String)
                value = NormalizeLineEnds(If(value, String.Empty))
                myUndo.Clear()
                myRedo.Clear()
                StartChange()
                ApplyOperation(0, myText.Length, value)
                myPendingFlags = myPendingFlags Or DocumentModificationFlags.LoadText
                FinishChange()
                Modified = False
            End Set
        End Property

        Public Property Filename As String
            Get
                Return myFilename
            End Get
            Set(ByVal value As String)
                myFilename = value
            End Set
        End Property

        ''' <summary>True after a change, until the owner clears it (after a save).</summary>
        Public Property Modified As Boolean
            Get
                Return myModified
            End Get
            Set(ByVal value As Boolean)
                If value <> myModified Then
                    myModified = value
                    RaiseEvent ModifiedChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property

        ''' <summary>The lexical patterns and the semantic parser; Nothing for plain text.</summary>
        Public Property Language As SyntaxLanguage
            Get
                Return myLanguage
            End Get
            Set(ByVal value As SyntaxLanguage)
                myLanguage = value
                myTokenList = If(value Is Nothing, New List(Of Token)(), value.Tokenize(myText, 0, myText.Length))
                StartChange()
                FinishChange()
            End Set
        End Property

        Public ReadOnly Property Lines As DocumentLineCollection
            Get
                Return myLines
            End Get
        End Property

        Public ReadOnly Property Tokens As TokenCollection
            Get
                Return myTokens
            End Get
        End Property

        Public ReadOnly Property Outlining As DocumentOutlining
            Get
                Return myOutlining
            End Get
        End Property

        Public ReadOnly Property Indicators As IndicatorCollection
            Get
                Return myIndicators
            End Get
        End Property

        Friend ReadOnly Property LineStarts As List(Of Integer)
            Get
                Return myLineStarts
            End Get
        End Property

        ''' <summary>End of the text the last undo, redo or change put in.</summary>
        Friend ReadOnly Property LastChangeEnd As Integer
            Get
                Return myLastChangeEnd
            End Get
        End Property

#Region "Offsets and positions"
        ''' <summary>Offsets past the end give the end of the last line.</summary>
        Public Function OffsetToPosition(ByVal offset As Integer) As Position
            offset = Math.Max(0, Math.Min(offset, myText.Length))
            Dim line As Integer = myLineStarts.BinarySearch(offset)
            If line < 0 Then line = (Not line) - 1
            Return New Position(line, offset - myLineStarts(line))
        End Function

        ''' <summary>A line or character outside the text is brought to the nearest line or line end.</summary>
        Public Function PositionToOffset(ByVal position As Position) As Integer
            Dim line As Integer = Math.Max(0, Math.Min(position.Line, myLineStarts.Count - 1))
            Dim lineItem As DocumentLine = myLines(line)
            Return lineItem.StartOffset + Math.Max(0, Math.Min(position.Character, lineItem.Length))
        End Function
#End Region

#Region "Changes"
        Public Sub BeginUpdate()
            If myUpdateDepth = 0 Then StartChange()
            myUpdateDepth += 1
        End Sub

        Public Sub EndUpdate()
            If myUpdateDepth = 0 Then Return
            myUpdateDepth -= 1
            If myUpdateDepth = 0 Then FinishChange()
        End Sub

        ''' <summary>Replaces length characters at offset by text, as one undo step.</summary>
        Public Sub ReplaceText(ByVal offset As Integer, ByVal length As Integer, ByVal text As String)
            ReplaceText(offset, length, text, False)
        End Sub

        ''' <summary>
        ''' typing: a single typed character; it joins the undo step of the characters typed just
        ''' before it.
        ''' </summary>
        Friend Sub ReplaceText(ByVal offset As Integer, ByVal length As Integer, ByVal text As String, ByVal typing As Boolean)
            If offset < 0 OrElse length < 0 OrElse offset + length > myText.Length Then Throw New ArgumentOutOfRangeException("offset")
            text = NormalizeLineEnds(If(text, String.Empty))
            If length = 0 AndAlso text.Length = 0 Then Return
            Dim outer As Boolean = (myUpdateDepth = 0)
            If outer Then StartChange()
            Dim op As TextOperation = ApplyOperation(offset, length, text)
            Dim last As UndoStep = If(myUndo.Count > 0, myUndo(myUndo.Count - 1), Nothing)
            If outer AndAlso typing AndAlso last IsNot Nothing AndAlso last.Typing AndAlso last.Operations.Count = 1 AndAlso
               last.Operations(0).Removed.Length = 0 AndAlso length = 0 AndAlso
               last.Operations(0).Offset + last.Operations(0).Inserted.Length = offset Then
                last.Operations(0).Inserted &= text
            Else
                If myGroup Is Nothing Then
                    myGroup = New UndoStep() With {.Typing = typing}
                    myUndo.Add(myGroup)
                End If
                myGroup.Operations.Add(op)
            End If
            myRedo.Clear()
            Modified = True
            If outer Then FinishChange()
        End Sub

        Public ReadOnly Property CanUndo As Boolean
            Get
                Return myUndo.Count > 0
            End Get
        End Property

        Public ReadOnly Property CanRedo As Boolean
            Get
                Return myRedo.Count > 0
            End Get
        End Property

        Public Sub Undo()
            If myUndo.Count = 0 OrElse myUpdateDepth > 0 Then Return
            Dim undoStep As UndoStep = myUndo(myUndo.Count - 1)
            myUndo.RemoveAt(myUndo.Count - 1)
            StartChange()
            For i As Integer = undoStep.Operations.Count - 1 To 0 Step -1
                Dim op As TextOperation = undoStep.Operations(i)
                ApplyOperation(op.Offset, op.Inserted.Length, op.Removed)
            Next
            myRedo.Add(undoStep)
            myPendingFlags = myPendingFlags Or DocumentModificationFlags.UndoRedo
            Modified = True
            FinishChange()
        End Sub

        Public Sub Redo()
            If myRedo.Count = 0 OrElse myUpdateDepth > 0 Then Return
            Dim redoStep As UndoStep = myRedo(myRedo.Count - 1)
            myRedo.RemoveAt(myRedo.Count - 1)
            StartChange()
            For Each op As TextOperation In redoStep.Operations
                ApplyOperation(op.Offset, op.Removed.Length, op.Inserted)
            Next
            redoStep.Typing = False
            myUndo.Add(redoStep)
            myPendingFlags = myPendingFlags Or DocumentModificationFlags.UndoRedo
            Modified = True
            FinishChange()
        End Sub

        Private Sub StartChange()
            myPendingFlags = DocumentModificationFlags.None
            myPendingChange = True
            myGroup = Nothing
            myKeptCollapsed = myOutlining.GetCollapsedNodes()
        End Sub

        Private Function ApplyOperation(ByVal offset As Integer, ByVal length As Integer, ByVal text As String) As TextOperation
            Dim op As New TextOperation() With {.Offset = offset, .Removed = myText.Substring(offset, length), .Inserted = text}
            Dim oldText As String = myText
            myText = myText.Remove(offset, length).Insert(offset, text)
            If myLanguage IsNot Nothing Then UpdateTokens(oldText, offset, length, text.Length)
            myLineStarts.Clear()
            myLineStarts.Add(0)
            Dim i As Integer = myText.IndexOf(ControlChars.Lf)
            While i >= 0
                myLineStarts.Add(i + 1)
                i = myText.IndexOf(ControlChars.Lf, i + 1)
            End While
            myIndicators.MoveSpans(offset, length, text.Length)
            ' Collapsed nodes keep their state when their start survives the change.
            For k As Integer = myKeptCollapsed.Count - 1 To 0 Step -1
                Dim start As Integer = myKeptCollapsed(k).Value
                If start >= offset + length Then
                    myKeptCollapsed(k) = New KeyValuePair(Of String, Integer)(myKeptCollapsed(k).Key, start - length + text.Length)
                ElseIf start > offset OrElse (start = offset AndAlso length > 0) Then
                    myKeptCollapsed.RemoveAt(k)
                End If
            Next
            myLastChangeEnd = offset + text.Length
            RaiseEvent TextOperationApplied(offset, length, text.Length)
            Return op
        End Function

        ''' <summary>
        ''' Cuts the lines of a change anew into tokens; the tokens behind them move. Tokens end on
        ''' their own line, so the lines before and behind the change keep theirs.
        ''' </summary>
        Private Sub UpdateTokens(ByVal oldText As String, ByVal offset As Integer, ByVal removedLength As Integer, ByVal insertedLength As Integer)
            Dim lineStart As Integer = If(offset = 0, 0, oldText.LastIndexOf(ControlChars.Lf, offset - 1) + 1)
            Dim oldEnd As Integer = oldText.IndexOf(ControlChars.Lf, offset + removedLength)
            If oldEnd < 0 Then oldEnd = oldText.Length
            Dim newEnd As Integer = myText.IndexOf(ControlChars.Lf, offset + insertedLength)
            If newEnd < 0 Then newEnd = myText.Length
            Dim delta As Integer = insertedLength - removedLength
            Dim tokens As New List(Of Token)(myTokenList.Count + 8)
            Dim index As Integer = 0
            While index < myTokenList.Count AndAlso myTokenList(index).StartOffset < lineStart
                tokens.Add(myTokenList(index))
                index += 1
            End While
            tokens.AddRange(myLanguage.Tokenize(myText, lineStart, newEnd))
            While index < myTokenList.Count AndAlso myTokenList(index).StartOffset < oldEnd
                index += 1
            End While
            While index < myTokenList.Count
                Dim t As Token = myTokenList(index)
                tokens.Add(If(delta = 0, t, New Token(t.Key, t.StartOffset + delta, t.EndOffset - t.StartOffset)))
                index += 1
            End While
            myTokenList = tokens
        End Sub

        Private Sub FinishChange()
            If Not myPendingChange Then Return
            myPendingChange = False
            myGroup = Nothing
            Dim modification As New DocumentModification(myPendingFlags)
            myTokens = New TokenCollection(myTokenList)
            myOutlining.Rebuild(If(myLanguage Is Nothing, Nothing, myLanguage.SemanticParser), myKeptCollapsed, modification)
            RaiseEvent Changed(myPendingFlags, True)
            RaiseEvent TextChanged(Me, EventArgs.Empty)
        End Sub

        Friend Shared Function NormalizeLineEnds(ByVal text As String) As String
            If text.IndexOf(ControlChars.Cr) < 0 Then Return text
            Return text.Replace(ControlChars.CrLf, ControlChars.Lf).Replace(ControlChars.Cr, ControlChars.Lf)
        End Function

        ''' <summary>Tells the editors showing the document to draw its indicators again.</summary>
        Friend Sub OnIndicatorsChanged()
            RaiseEvent Changed(DocumentModificationFlags.None, False)
        End Sub

        Friend Sub OnOutliningChanged()
            RaiseEvent Changed(DocumentModificationFlags.None, False)
        End Sub
#End Region

    End Class

End Namespace
