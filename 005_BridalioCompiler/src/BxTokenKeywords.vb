Imports Bridalio.Compiler.Parser

''' <summary>
''' Maps each keyword's text to its terminal grammar symbol (table index from SymbolConstants), so a
''' keyword token is found by exact string lookup.
''' </summary>
Public Class BxTokenKeywords
    Inherits Dictionary(Of String, CalleVioSymbol)

    Private Sub AddKeyword(ByVal text As String, ByVal symbol As SymbolConstants)
        Add(text, New CalleVioSymbol(symbol, text, CalleVioSymbolType.Terminal))
    End Sub

    Public Sub New()
        AddKeyword("_at_", SymbolConstants.Symbol__at_)
        AddKeyword("_Bool", SymbolConstants.Symbol__bool)
        AddKeyword("_Complex", SymbolConstants.Symbol__complex)
        AddKeyword("auto", SymbolConstants.Symbol_Auto)
        AddKeyword("bdata", SymbolConstants.Symbol_Bdata)
        AddKeyword("bit", SymbolConstants.Symbol_Bit)
        AddKeyword("break", SymbolConstants.Symbol_Break)
        AddKeyword("case", SymbolConstants.Symbol_Case)
        AddKeyword("char", SymbolConstants.Symbol_Char)
        AddKeyword("code", SymbolConstants.Symbol_Code)
        AddKeyword("const", SymbolConstants.Symbol_Const)
        AddKeyword("continue", SymbolConstants.Symbol_Continue)
        AddKeyword("data", SymbolConstants.Symbol_Data)
        AddKeyword("default", SymbolConstants.Symbol_Default)
        AddKeyword("do", SymbolConstants.Symbol_Do)
        AddKeyword("double", SymbolConstants.Symbol_Double)
        AddKeyword("else", SymbolConstants.Symbol_Else)
        AddKeyword("enum", SymbolConstants.Symbol_Enum)
        AddKeyword("extern", SymbolConstants.Symbol_Extern)
        AddKeyword("float", SymbolConstants.Symbol_Float)
        AddKeyword("for", SymbolConstants.Symbol_For)
        AddKeyword("goto", SymbolConstants.Symbol_Goto)
        AddKeyword("idata", SymbolConstants.Symbol_Idata)
        AddKeyword("if", SymbolConstants.Symbol_If)
        AddKeyword("inline", SymbolConstants.Symbol_Inline)
        AddKeyword("int", SymbolConstants.Symbol_Int)
        AddKeyword("long", SymbolConstants.Symbol_Long)
        AddKeyword("pdata", SymbolConstants.Symbol_Pdata)
        AddKeyword("register", SymbolConstants.Symbol_Register)
        AddKeyword("restrict", SymbolConstants.Symbol_Restrict)
        AddKeyword("return", SymbolConstants.Symbol_Return)
        AddKeyword("sbit", SymbolConstants.Symbol_Sbit)
        AddKeyword("sfr", SymbolConstants.Symbol_Sfr)
        AddKeyword("short", SymbolConstants.Symbol_Short)
        AddKeyword("signed", SymbolConstants.Symbol_Signed)
        AddKeyword("sizeof", SymbolConstants.Symbol_Sizeof)
        AddKeyword("static", SymbolConstants.Symbol_Static)
        AddKeyword("struct", SymbolConstants.Symbol_Struct)
        AddKeyword("switch", SymbolConstants.Symbol_Switch)
        AddKeyword("typedef", SymbolConstants.Symbol_Typedef)
        AddKeyword("union", SymbolConstants.Symbol_Union)
        AddKeyword("unsigned", SymbolConstants.Symbol_Unsigned)
        AddKeyword("void", SymbolConstants.Symbol_Void)
        AddKeyword("volatile", SymbolConstants.Symbol_Volatile)
        AddKeyword("while", SymbolConstants.Symbol_While)
        AddKeyword("xdata", SymbolConstants.Symbol_Xdata)
    End Sub

End Class
