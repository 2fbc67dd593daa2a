' Stand-in for the indicators of the ActiproSoftware.SyntaxEditor editor control: marks on spans of
' a document (breakpoints, the debugger's current statement) that move with the text, are drawn in
' the editor's indicator margin (glyph, marks) and colour their text (highlighting style). Written
' from what the IDE calls; the real product is not served.
Imports System.Drawing
Imports System.Linq

Namespace ActiproSoftware.SyntaxEditor

    ''' <summary>Which margin marks an indicator draws besides its glyph.</summary>
    <Flags()>
    Public Enum IndicatorMarks
        None = 0
        ''' <summary>DrawMarks paints the indicator's cell of the indicator margin.</summary>
        IndicatorMargin = 2
    End Enum

    ''' <summary>The colours and font style that an indicator gives to its text.</summary>
    Public Class HighlightingStyle
        Private ReadOnly myForeColor As Color
        Private ReadOnly myBackColor As Color
        Private ReadOnly myBold As Boolean
        Private ReadOnly myItalic As Boolean
        Private ReadOnly myUnderline As Boolean

        Public Sub New(ByVal key As String, ByVal name As String, ByVal foreColor As Color, ByVal backColor As Color, ByVal bold As Boolean, ByVal italic As Boolean, ByVal underline As Boolean)
            myForeColor = foreColor
            myBackColor = backColor
            myBold = bold
            myItalic = italic
            myUnderline = underline
        End Sub

        Public ReadOnly Property ForeColor As Color
            Get
                Return myForeColor
            End Get
        End Property

        Public ReadOnly Property BackColor As Color
            Get
                Return myBackColor
            End Get
        End Property

        Public ReadOnly Property Bold As Boolean
            Get
                Return myBold
            End Get
        End Property

        Public ReadOnly Property Italic As Boolean
            Get
                Return myItalic
            End Get
        End Property

        Public ReadOnly Property Underline As Boolean
            Get
                Return myUnderline
            End Get
        End Property
    End Class

    ''' <summary>Base of every indicator of a document.</summary>
    Public MustInherit Class Indicator
        Private ReadOnly myName As String
        Private ReadOnly myPriority As Integer

        Protected Sub New(ByVal name As String, ByVal displayPriority As Integer)
            myName = name
            myPriority = displayPriority
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return myName
            End Get
        End Property

        ''' <summary>Indicators of higher priority are drawn over those of lower priority.</summary>
        Public ReadOnly Property DisplayPriority As Integer
            Get
                Return myPriority
            End Get
        End Property

        ''' <summary>Free for the owner's use.</summary>
        Public Property Tag As Object
    End Class

    ''' <summary>
    ''' An indicator over a span of text. Inserting before it moves it; deleting part of it
    ''' shortens it; deleting all of it removes it from the document (Document is Nothing then).
    ''' </summary>
    Public Class SpanIndicator
        Inherits Indicator

        Private ReadOnly myDrawsGlyph As Boolean
        Private ReadOnly myMarks As IndicatorMarks
        Friend myDocument As Document
        Friend myOffset As Integer
        Friend myLength As Integer

        ''' <param name="drawsGlyph">True: DrawGlyph paints the indicator in the margin of its line.</param>
        Public Sub New(ByVal name As String, ByVal displayPriority As Integer, ByVal drawsGlyph As Boolean, ByVal marks As IndicatorMarks)
            MyBase.New(name, displayPriority)
            myDrawsGlyph = drawsGlyph
            myMarks = marks
        End Sub

        ''' <summary>The document the indicator is in; Nothing when it is in none.</summary>
        Public ReadOnly Property Document As Document
            Get
                Return myDocument
            End Get
        End Property

        Public ReadOnly Property Offset As Integer
            Get
                Return myOffset
            End Get
        End Property

        Public ReadOnly Property Length As Integer
            Get
                Return myLength
            End Get
        End Property

        ''' <summary>Paints the indicator's cell of the margin (when its marks ask for it).</summary>
        Protected Overridable Sub DrawMarks(ByVal g As Graphics, ByVal bounds As Rectangle)
        End Sub

        ''' <summary>Paints the indicator's glyph in the margin of its line.</summary>
        Protected Overridable Sub DrawGlyph(ByVal g As Graphics, ByVal bounds As Rectangle)
        End Sub

        ''' <summary>The style its text is drawn in; Nothing leaves the text as it is.</summary>
        Protected Overridable Function GetHighlightingStyle() As HighlightingStyle
            Return Nothing
        End Function

        Friend Sub PaintMargin(ByVal g As Graphics, ByVal bounds As Rectangle)
            If (myMarks And IndicatorMarks.IndicatorMargin) = IndicatorMarks.IndicatorMargin Then DrawMarks(g, bounds)
            If myDrawsGlyph Then DrawGlyph(g, bounds)
        End Sub

        Friend Function Style() As HighlightingStyle
            Return GetHighlightingStyle()
        End Function
    End Class

    ''' <summary>
    ''' A breakpoint on a span: its text in the given colours and a red dot in the margin while it is
    ''' enabled; a disabled one shows only a red ring.
    ''' </summary>
    Public Class BreakpointIndicator
        Inherits SpanIndicator

        Public Const DefaultName As String = "Breakpoint"

        Private ReadOnly myStyle As HighlightingStyle

        Public Sub New(ByVal name As String, ByVal displayPriority As Integer, ByVal foreColor As Color, ByVal backColor As Color)
            MyBase.New(name, displayPriority, True, IndicatorMarks.None)
            myStyle = New HighlightingStyle(name, name, foreColor, backColor, False, False, False)
        End Sub

        Private myEnabled As Boolean = True

        ''' <summary>A change redraws the indicator in the editors showing its document.</summary>
        Public Property Enabled As Boolean
            Get
                Return myEnabled
            End Get
            Set(ByVal value As Boolean)
                If value = myEnabled Then Return
                myEnabled = value
                If Document IsNot Nothing Then Document.OnIndicatorsChanged()
            End Set
        End Property

        Protected Overrides Sub DrawGlyph(ByVal g As Graphics, ByVal bounds As Rectangle)
            Dim size As Integer = Math.Max(4, Math.Min(bounds.Width, bounds.Height) - 4)
            Dim dot As New Rectangle(bounds.Left + (bounds.Width - size) \ 2, bounds.Top + (bounds.Height - size) \ 2, size, size)
            If Enabled Then
                g.FillEllipse(Brushes.DarkRed, dot)
            Else
                g.DrawEllipse(Pens.DarkRed, dot)
            End If
        End Sub

        Protected Overrides Function GetHighlightingStyle() As HighlightingStyle
            Return If(Enabled, myStyle, Nothing)
        End Function
    End Class

    ''' <summary>The indicator of an indicator event.</summary>
    Public Class IndicatorEventArgs
        Inherits EventArgs

        Private ReadOnly myIndicator As Indicator

        Public Sub New(ByVal indicator As Indicator)
            myIndicator = indicator
        End Sub

        Public ReadOnly Property Indicator As Indicator
            Get
                Return myIndicator
            End Get
        End Property
    End Class

    ''' <summary>The indicators of a document, in the order of their offsets.</summary>
    Public Class IndicatorCollection
        Implements IEnumerable(Of Indicator)

        Private ReadOnly myDocument As Document
        Private ReadOnly myItems As New List(Of SpanIndicator)

        Friend Sub New(ByVal document As Document)
            myDocument = document
        End Sub

        ''' <summary>Puts indicator over length characters at offset (kept inside the text).</summary>
        Public Sub Add(ByVal indicator As SpanIndicator, ByVal offset As Integer, ByVal length As Integer)
            If indicator Is Nothing Then Throw New ArgumentNullException("indicator")
            If indicator.Document IsNot Nothing Then indicator.Document.Indicators.Remove(indicator)
            Dim textLength As Integer = myDocument.Text.Length
            indicator.myOffset = Math.Max(0, Math.Min(offset, textLength))
            indicator.myLength = Math.Max(0, Math.Min(length, textLength - indicator.myOffset))
            indicator.myDocument = myDocument
            Dim index As Integer = myItems.FindIndex(Function(i) i.myOffset > indicator.myOffset)
            If index < 0 Then myItems.Add(indicator) Else myItems.Insert(index, indicator)
            myDocument.OnIndicatorsChanged()
        End Sub

        Public Sub Remove(ByVal indicator As Indicator)
            Dim span As SpanIndicator = TryCast(indicator, SpanIndicator)
            If span Is Nothing OrElse Not myItems.Remove(span) Then Return
            span.myDocument = Nothing
            myDocument.OnIndicatorsChanged()
        End Sub

        ''' <summary>The first indicator named name that starts behind offset, or Nothing.</summary>
        Friend Function FindNext(ByVal offset As Integer, ByVal name As String) As SpanIndicator
            For Each span As SpanIndicator In myItems
                If span.myOffset > offset AndAlso span.Name = name Then Return span
            Next
            Return Nothing
        End Function

        ''' <summary>Moves the spans behind a change of length characters at offset to insertedLength.</summary>
        Friend Sub MoveSpans(ByVal offset As Integer, ByVal length As Integer, ByVal insertedLength As Integer)
            Dim removedEnd As Integer = offset + length
            Dim gone As New List(Of SpanIndicator)
            For Each span As SpanIndicator In myItems
                Dim s As Integer = span.myOffset
                Dim e As Integer = s + span.myLength
                If length > 0 AndAlso s >= offset AndAlso e <= removedEnd AndAlso (span.myLength > 0 OrElse s < removedEnd) Then
                    gone.Add(span)
                    Continue For
                End If
                s = MoveOffset(s, offset, removedEnd, insertedLength, False)
                e = MoveOffset(e, offset, removedEnd, insertedLength, True)
                span.myOffset = s
                span.myLength = Math.Max(0, e - s)
            Next
            For Each span As SpanIndicator In gone
                myItems.Remove(span)
                span.myDocument = Nothing
            Next
        End Sub

        Private Shared Function MoveOffset(ByVal value As Integer, ByVal offset As Integer, ByVal removedEnd As Integer, ByVal insertedLength As Integer, ByVal isEnd As Boolean) As Integer
            If isEnd Then
                If value <= offset Then Return value
                If value >= removedEnd Then Return value - (removedEnd - offset) + insertedLength
                Return offset
            End If
            If value < offset Then Return value
            If value >= removedEnd Then Return value - (removedEnd - offset) + insertedLength
            Return offset + insertedLength
        End Function

        Public Function GetEnumerator() As IEnumerator(Of Indicator) Implements IEnumerable(Of Indicator).GetEnumerator
            Return myItems.Cast(Of Indicator)().ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        Friend ReadOnly Property Spans As List(Of SpanIndicator)
            Get
                Return myItems
            End Get
        End Property
    End Class

End Namespace
