Namespace Bridalio.Progstudio
Public NotInheritable Class RegularExpressionCharacterSets
    ''' <summary>
    ''' Fragments for use inside a character class, so none carries its own brackets.
    ''' </summary>
    Public Const Letter As String = "\u0041-\u005A\u0061-\u007A"
    Public Const Digit As String = "\u0030-\u0039"
    Public Const LetterExtended As String = "\u00C0-\u00D6\u00D8-\u00F6\u00F8-\u00FF"

    Public Const PrintableExtended As String = "\u00A1-\u00FF"
    Public Const Printable As String = "\u0020-\u007E\u00A0"
    ''' <summary>
    ''' IdentifierTail adds Digit to this set; constants declared further down may be used here.
    ''' </summary>
    Public Const IdentifierHead As String = Letter & LetterExtended & Underline & QuestionMark & "\u00B2\u00B3\u00B5"
    Public Const IdentifierTail As String = Letter & LetterExtended & Underline & QuestionMark & "\u00B2\u00B3\u00B5" & Digit
    Public Const Underline As String = "\u005F"
    Public Const QuestionMark As String = "\u003F"

    Private Sub New()
    End Sub
End Class
End Namespace
