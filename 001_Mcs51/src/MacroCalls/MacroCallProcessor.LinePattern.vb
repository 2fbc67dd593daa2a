Imports System.Text.RegularExpressions
Imports Bridalio.MCS51.Assembler

Namespace MacroCalls
''' <summary>
''' A macro call: the macro name directly followed by its arguments in brackets, e.g.
''' "SETREG(R0, 10H)", alone on its line.
''' </summary>
Partial Friend Class MacroCallProcessor

    Public Sub New(ByVal pp As BxPreprocessor)
        MyBase.New("^\s*(?<MacroLabel>[A-Za-z_]\w*)\((?<Parameters>[^()]*)\)\s*(;.*)?$")
        If pp Is Nothing Then Throw New ArgumentNullException(NameOf(pp))
        mPP = pp
    End Sub
End Class
End Namespace
