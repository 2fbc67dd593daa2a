Imports System.Drawing
Imports ActiproSoftware.SyntaxEditor

Namespace Bridalio.Progstudio
    Public Class BxSourceEditorArrowIndicator

        Inherits SpanIndicator

        Public Shared HighlightingStyle As HighlightingStyle

        ''' <summary>
        ''' One style object is shared by all arrow indicators.
        ''' </summary>
        Shared Sub New()
            ' Build the highlighting style to apply to the line.  Yellow background with a black foreground.
            HighlightingStyle = New HighlightingStyle(My.Resources.Resources.SourceEditorDebugArrowImageKey, My.Resources.Resources.SourceEditorDebugArrowImageKey, Color.Black, Color.Yellow, False, False, False)
        End Sub

        Public Sub New(ByVal Name As String)
            MyBase.New(Name, 1000, True, CType(2, IndicatorMarks))
        End Sub

        Protected Overloads Overrides Sub DrawMarks(ByVal g As Graphics, ByVal bounds As Rectangle)
            ' Fills the margin mark yellow to match the yellow background of the line style.
            g.FillRectangle(Brushes.Yellow, bounds)
        End Sub

        Protected Overloads Overrides Sub DrawGlyph(ByVal g As Graphics, ByVal bounds As Rectangle)
            ' Draws the arrow at its own size from the top-left corner. It is not scaled to
            ' bounds.
            g.DrawImage(My.Resources.Resources.DebugArrow, New Rectangle(bounds.Location, My.Resources.Resources.DebugArrow.Size))
        End Sub

        Protected Overloads Overrides Function GetHighlightingStyle() As HighlightingStyle
            Return BxSourceEditorArrowIndicator.HighlightingStyle
        End Function

    End Class
End Namespace
