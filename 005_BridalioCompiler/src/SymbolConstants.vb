''' <summary>
''' Every member has an explicit value from 0 to 185, with no gaps or repeats, 186 in all, so a
''' table indexed by these values needs 186 slots. A new member needs its own unused value, because
''' inserting one in the middle does not renumber the rest.
''' </summary>
Public Enum SymbolConstants As Integer
    ''' <summary>
    ''' End of input and the error symbol take the two lowest values, ahead of every token.
    ''' </summary>
    Symbol_Eof = 0
    Symbol_Error = 1
    ''' <summary>
    ''' Punctuation runs from 2 to 50 but is not grouped by name. Minuseq is 44 and Minusgt is 47,
    ''' far from Minus at 2, so look values up rather than infer them from a neighbour.
    ''' </summary>
    Symbol_Minus = 2
    Symbol_Minusminus = 3
    Symbol_Exclam = 4
    Symbol_Exclameq = 5
    Symbol_Percent = 6
    Symbol_Percenteq = 7
    Symbol_Amp = 8
    Symbol_Ampamp = 9
    Symbol_Ampeq = 10
    Symbol_Lparan = 11
    Symbol_Rparan = 12
    Symbol_Times = 13
    Symbol_Timeseq = 14
    Symbol_Comma = 15
    Symbol_Dot = 16
    Symbol_Dotdotdot = 17
    Symbol_Div = 18
    Symbol_Diveq = 19
    Symbol_Colon = 20
    Symbol_Semi = 21
    Symbol_Question = 22
    Symbol_Lbracket = 23
    Symbol_Rbracket = 24
    Symbol_Caret = 25
    Symbol_Careteq = 26
    Symbol__at_ = 27
    Symbol__bool = 28
    Symbol__complex = 29
    Symbol_Lbrace = 30
    Symbol_Pipe = 31
    Symbol_Pipepipe = 32
    Symbol_Pipeeq = 33
    Symbol_Rbrace = 34
    Symbol_Tilde = 35
    Symbol_Plus = 36
    Symbol_Plusplus = 37
    Symbol_Pluseq = 38
    Symbol_Lt = 39
    Symbol_Ltlt = 40
    Symbol_Ltlteq = 41
    Symbol_Lteq = 42
    Symbol_Eq = 43
    Symbol_Minuseq = 44
    Symbol_Eqeq = 45
    Symbol_Gt = 46
    Symbol_Minusgt = 47
    Symbol_Gteq = 48
    Symbol_Gtgt = 49
    Symbol_Gtgteq = 50
    ''' <summary>
    ''' Keywords and the Identifier, Constant and String tokens run from 51 to 98 in alphabetical
    ''' order of name.
    ''' </summary>
    Symbol_Auto = 51
    Symbol_Bdata = 52
    Symbol_Bit = 53
    Symbol_Break = 54
    Symbol_C = 55
    Symbol_Case = 56
    Symbol_Char = 57
    Symbol_Code = 58
    Symbol_Const = 59
    Symbol_Constant = 60
    Symbol_Continue = 61
    Symbol_Data = 62
    Symbol_Default = 63
    Symbol_Do = 64
    Symbol_Double = 65
    Symbol_Else = 66
    Symbol_Enum = 67
    Symbol_Extern = 68
    Symbol_Float = 69
    Symbol_For = 70
    Symbol_Goto = 71
    Symbol_Idata = 72
    Symbol_Identifier = 73
    Symbol_If = 74
    Symbol_Inline = 75
    Symbol_Int = 76
    Symbol_Long = 77
    Symbol_Pdata = 78
    Symbol_Register = 79
    Symbol_Restrict = 80
    Symbol_Return = 81
    Symbol_Sbit = 82
    Symbol_Sfr = 83
    Symbol_Short = 84
    Symbol_Signed = 85
    Symbol_Sizeof = 86
    Symbol_Static = 87
    Symbol_String = 88
    Symbol_Struct = 89
    Symbol_Switch = 90
    Symbol_Typedef = 91
    Symbol_Typedefname = 92
    Symbol_Union = 93
    Symbol_Unsigned = 94
    Symbol_Void = 95
    Symbol_Volatile = 96
    Symbol_While = 97
    Symbol_Xdata = 98
    ''' <summary>
    ''' From 99 to 185 come the symbols named after grammar constructs, also in alphabetical order.
    ''' Initializerminuslist at 148 and Initilizerminuslist at 149 are separate members.
    ''' </summary>
    Symbol_Abstractminusdeclarator = 99
    Symbol_Abstractminusdeclaratoropt = 100
    Symbol_Additiveminusexpression = 101
    Symbol_Andminusexpression = 102
    Symbol_Argumentminusexpressionminuslist = 103
    Symbol_Argumentminusexpressionminuslistopt = 104
    Symbol_Assignmentminusexpression = 105
    Symbol_Assignmentminusexpressionopt = 106
    Symbol_Assignmentminusoperator = 107
    Symbol_Blockminusitem = 108
    Symbol_Blockminusitemminuslist = 109
    Symbol_Castminusexpression = 110
    Symbol_Compoundminusstatement = 111
    Symbol_Conditionalminusexpression = 112
    Symbol_Constantminusexpression = 113
    Symbol_Declaration = 114
    Symbol_Declarationminuslist = 115
    Symbol_Declarationminuslistopt = 116
    Symbol_Declarationminusspecifiers = 117
    Symbol_Declarationminusspecifiersopt = 118
    Symbol_Declarator = 119
    Symbol_Declaratoropt = 120
    Symbol_Designation = 121
    Symbol_Designationopt = 122
    Symbol_Designator = 123
    Symbol_Designatorminuslist = 124
    Symbol_Directminusabstractminusdeclarator = 125
    Symbol_Directminusabstractminusdeclaratoropt = 126
    Symbol_Directminusdeclarator = 127
    Symbol_Enumerationminusconstant = 128
    Symbol_Enumerator = 129
    Symbol_Enumeratorminuslist = 130
    Symbol_Enumminusspecifier = 131
    Symbol_Equalityminusexpression = 132
    Symbol_Exlcusiveminusorminusexpression = 133
    Symbol_Expression = 134
    Symbol_Expressionopt = 135
    Symbol_Expressionminusstatement = 136
    Symbol_Externalminusdeclaration = 137
    Symbol_Functionminusdefinition = 138
    Symbol_Functionminusspecifier = 139
    Symbol_Identifieropt = 140
    Symbol_Identifierminuslist = 141
    Symbol_Identifierminuslistopt = 142
    Symbol_Ifminusstatement = 143
    Symbol_Inclusiveminusorminusexpression = 144
    Symbol_Initminusdeclarator = 145
    Symbol_Initminusdeclaratorminuslist = 146
    Symbol_Initializer = 147
    Symbol_Initializerminuslist = 148
    Symbol_Initilizerminuslist = 149
    Symbol_Iterationminusstatement = 150
    Symbol_Jumpminusstatement = 151
    Symbol_Labeledminusstatement = 152
    Symbol_Logicalminusandminusexpression = 153
    Symbol_Logicalminusorminusexpression = 154
    Symbol_Multiplicativeminusexpression = 155
    Symbol_Parameterminusdeclaration = 156
    Symbol_Parameterminuslist = 157
    Symbol_Parameterminustypeminuslist = 158
    Symbol_Parameterminustypeminuslistopt = 159
    Symbol_Pointer = 160
    Symbol_Pointeropt = 161
    Symbol_Postfixexpression = 162
    Symbol_Primaryexpression = 163
    Symbol_Relationalminusexpression = 164
    Symbol_Selectionminusstatement = 165
    Symbol_Shiftminusexpression = 166
    Symbol_Specifierminusqualifierminuslist = 167
    Symbol_Specifierminusqualifierminuslistopt = 168
    Symbol_Statement = 169
    Symbol_Storageminusclassminusspecifier = 170
    Symbol_Structminusdeclaration = 171
    Symbol_Structminusdeclarationminuslist = 172
    Symbol_Structminusdeclarator = 173
    Symbol_Structminusdeclaratorminuslist = 174
    Symbol_Structminusorminusunion = 175
    Symbol_Structminusorminusunionminusspecifier = 176
    Symbol_Translation = 177
    Symbol_Translationminusunit = 178
    Symbol_Typeminusname = 179
    Symbol_Typeminusqualifier = 180
    Symbol_Typeminusqualifierminuslist = 181
    Symbol_Typeminusqualifierminuslistopt = 182
    Symbol_Typeminusspecifier = 183
    Symbol_Unaryminusexpression = 184
    Symbol_Unaryminusoperator = 185
End Enum
