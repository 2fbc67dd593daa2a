''' <summary>
''' Values are explicit and contiguous from 0 to 247. They identify grammar productions by number,
''' so each value must stay in step with the grammar's own rule order; renumbering one makes a
''' different production match.
''' </summary>
Public Enum RuleConstants
  Rule_Translation = 0
  Rule_Translation2 = 1
  ''' <summary>
  ''' Names give the nonterminal, then the terminals in its production. A trailing digit, as in
  ''' Rule_Translation2, marks another alternative of the same nonterminal with the same terminals
  ''' in its name.
  ''' </summary>
  Rule_Identifieropt_Identifier = 2
  ''' <summary>
  ''' Paired opt rules are the alternatives of an optional symbol: one with the symbol, one empty.
  ''' </summary>
  Rule_Identifieropt = 3
  Rule_Identifierlist_Identifier = 4
  Rule_Identifierlist_Comma_Identifier = 5
  Rule_Identifierlistopt = 6
  Rule_Identifierlistopt2 = 7
  Rule_Typename = 8
  Rule_Constantexpression = 9
  Rule_Expressionopt = 10
  Rule_Expressionopt2 = 11
  Rule_Expression = 12
  Rule_Expression_Comma = 13
  Rule_Initilizerlist_C = 14
  ''' <summary>
  ''' Assignment operator names spell the token: Eq is =, Timeseq *=, Diveq /=, Percenteq %=, Ltlteq
  ''' &lt;&lt;=, Gtgteq &gt;&gt;=, Ampeq &amp;=, Careteq ^=, Pipeeq |=.
  ''' </summary>
  Rule_Assignmentoperator_Eq = 15
  Rule_Assignmentoperator_Timeseq = 16
  Rule_Assignmentoperator_Diveq = 17
  Rule_Assignmentoperator_Percenteq = 18
  Rule_Assignmentoperator_Pluseq = 19
  Rule_Assignmentoperator_Minuseq = 20
  Rule_Assignmentoperator_Ltlteq = 21
  Rule_Assignmentoperator_Gtgteq = 22
  Rule_Assignmentoperator_Ampeq = 23
  Rule_Assignmentoperator_Careteq = 24
  Rule_Assignmentoperator_Pipeeq = 25
  Rule_Assignmentexpressionopt = 26
  Rule_Assignmentexpressionopt2 = 27
  Rule_Assignmentexpression = 28
  Rule_Assignmentexpression2 = 29
  Rule_Conditionalexpression = 30
  Rule_Conditionalexpression_Question_Colon = 31
  Rule_Logicalorexpression = 32
  Rule_Logicalorexpression_Pipepipe = 33
  Rule_Logicalandexpression = 34
  Rule_Logicalandexpression_Ampamp = 35
  Rule_Inclusiveorexpression = 36
  Rule_Inclusiveorexpression_Pipe = 37
  Rule_Exlcusiveorexpression = 38
  Rule_Exlcusiveorexpression_Caret = 39
  Rule_Andexpression = 40
  Rule_Andexpression_Amp = 41
  Rule_Equalityexpression = 42
  Rule_Equalityexpression_Eqeq = 43
  Rule_Equalityexpression_Exclameq = 44
  Rule_Relationalexpression = 45
  Rule_Relationalexpression_Lt = 46
  Rule_Relationalexpression_Gt = 47
  Rule_Relationalexpression_Lteq = 48
  Rule_Relationalexpression_Gteq = 49
  Rule_Shiftexpression = 50
  Rule_Shiftexpression_Ltlt = 51
  Rule_Shiftexpression_Gtgt = 52
  Rule_Additiveexpression = 53
  Rule_Additiveexpression_Plus = 54
  Rule_Additiveexpression_Minus = 55
  Rule_Multiplicativeexpression = 56
  Rule_Multiplicativeexpression_Times = 57
  Rule_Multiplicativeexpression_Div = 58
  Rule_Multiplicativeexpression_Percent = 59
  Rule_Castexpression = 60
  ''' <summary>
  ''' Lparan and Rparan stand for ( and ), Lbracket and Rbracket for [ and ], Lbrace and Rbrace for
  ''' { and }, Semi for ;.
  ''' </summary>
  Rule_Castexpression_Lparan_Rparan = 61
  Rule_Unaryoperator_Amp = 62
  Rule_Unaryoperator_Times = 63
  Rule_Unaryoperator_Plus = 64
  Rule_Unaryoperator_Minus = 65
  Rule_Unaryoperator_Tilde = 66
  Rule_Unaryoperator_Exclam = 67
  Rule_Unaryexpression = 68
  Rule_Unaryexpression_Plusplus = 69
  Rule_Unaryexpression_Minusminus = 70
  Rule_Unaryexpression2 = 71
  Rule_Unaryexpression_Sizeof = 72
  Rule_Unaryexpression_Sizeof_Lparan_Rparan = 73
  Rule_Argumentexpressionlist_Comma = 74
  Rule_Argumentexpressionlist = 75
  Rule_Argumentexpressionlistopt = 76
  Rule_Argumentexpressionlistopt2 = 77
  Rule_Postfixexpression = 78
  Rule_Postfixexpression_Lbracket_Rbracket = 79
  Rule_Postfixexpression_Lparan_Rparan = 80
  Rule_Postfixexpression_Dot_Identifier = 81
  Rule_Postfixexpression_Minusgt_Identifier = 82
  Rule_Postfixexpression_Plusplus = 83
  Rule_Postfixexpression_Minusminus = 84
  ''' <summary>
  ''' The brace forms after Lparan Rparan are compound literals, with and without a trailing comma
  ''' before the closing brace.
  ''' </summary>
  Rule_Postfixexpression_Lparan_Rparan_Lbrace_Rbrace = 85
  Rule_Postfixexpression_Lparan_Rparan_Lbrace_Comma_Rbrace = 86
  Rule_Primaryexpression_Identifier = 87
  Rule_Primaryexpression_Constant = 88
  Rule_Primaryexpression_String = 89
  Rule_Primaryexpression_Lparan_Rparan = 90
  Rule_Declaration_Semi = 91
  Rule_Declaration_Semi2 = 92
  Rule_Declaration_Semi3 = 93
  Rule_Declarationspecifiersopt = 94
  Rule_Declarationspecifiersopt2 = 95
  Rule_Declarationspecifiers = 96
  Rule_Declarationspecifiers2 = 97
  Rule_Declarationspecifiers3 = 98
  Rule_Declarationspecifiers4 = 99
  Rule_Initdeclaratorlist = 100
  Rule_Initdeclaratorlist_Comma = 101
  Rule_Initdeclarator = 102
  Rule_Initdeclarator_Eq = 103
  ''' <summary>
  ''' Besides =, an init declarator may take _at_, a form beyond standard C.
  ''' </summary>
  Rule_Initdeclarator__at_ = 104
  Rule_Storageclassspecifier_Typedef = 105
  Rule_Storageclassspecifier_Extern = 106
  Rule_Storageclassspecifier_Static = 107
  Rule_Storageclassspecifier_Auto = 108
  Rule_Storageclassspecifier_Register = 109
  ''' <summary>
  ''' Bdata to Sbit are 8051 memory and register specifiers parsed as storage classes, mirroring the
  ''' extra StorageClass members.
  ''' </summary>
  Rule_Storageclassspecifier_Bdata = 110
  Rule_Storageclassspecifier_Code = 111
  Rule_Storageclassspecifier_Data = 112
  Rule_Storageclassspecifier_Idata = 113
  Rule_Storageclassspecifier_Pdata = 114
  Rule_Storageclassspecifier_Xdata = 115
  Rule_Storageclassspecifier_Sfr = 116
  Rule_Storageclassspecifier_Sbit = 117
  Rule_Typespecifier_Void = 118
  Rule_Typespecifier_Char = 119
  Rule_Typespecifier_Short = 120
  Rule_Typespecifier_Int = 121
  Rule_Typespecifier_Long = 122
  Rule_Typespecifier_Float = 123
  Rule_Typespecifier_Double = 124
  Rule_Typespecifier_Signed = 125
  Rule_Typespecifier_Unsigned = 126
  Rule_Typespecifier__bool = 127
  Rule_Typespecifier__complex = 128
  ''' <summary>
  ''' Bit is a type specifier not found in standard C.
  ''' </summary>
  Rule_Typespecifier_Bit = 129
  Rule_Typespecifier = 130
  Rule_Typespecifier2 = 131
  Rule_Typespecifier_Typedefname = 132
  Rule_Structorunionspecifier_Lbrace_Rbrace = 133
  Rule_Structorunionspecifier_Identifier = 134
  Rule_Structorunion_Struct = 135
  Rule_Structorunion_Union = 136
  Rule_Structdeclarationlist = 137
  Rule_Structdeclarationlist2 = 138
  Rule_Structdeclaration_Semi = 139
  Rule_Structdeclaration_Semi2 = 140
  Rule_Specifierqualifierlist = 141
  Rule_Specifierqualifierlist2 = 142
  Rule_Specifierqualifierlistopt = 143
  Rule_Specifierqualifierlistopt2 = 144
  Rule_Structdeclaratorlist = 145
  Rule_Structdeclaratorlist_Comma = 146
  Rule_Structdeclarator = 147
  Rule_Structdeclarator_Colon = 148
  Rule_Declaratoropt = 149
  Rule_Declaratoropt2 = 150
  Rule_Enumspecifier_Enum_Lbrace_Rbrace = 151
  Rule_Enumspecifier_Enum_Lbrace_Comma_Rbrace = 152
  Rule_Enumspecifier_Enum_Identifier = 153
  Rule_Enumeratorlist = 154
  Rule_Enumeratorlist_Comma = 155
  Rule_Enumerator = 156
  Rule_Enumerator_Eq = 157
  Rule_Typequalifierlist = 158
  Rule_Typequalifierlist2 = 159
  Rule_Typequalifierlistopt = 160
  Rule_Typequalifierlistopt2 = 161
  Rule_Typequalifier_Const = 162
  Rule_Typequalifier_Restrict = 163
  Rule_Typequalifier_Volatile = 164
  Rule_Functionspecifier_Inline = 165
  Rule_Declarator = 166
  Rule_Directdeclarator_Identifier = 167
  Rule_Directdeclarator_Lparan_Rparan = 168
  Rule_Directdeclarator_Lbracket_Rbracket = 169
  ''' <summary>
  ''' The Static and Times array forms are the C99 array parameter declarators, e.g. a[static 10]
  ''' and a[*].
  ''' </summary>
  Rule_Directdeclarator_Lbracket_Static_Rbracket = 170
  Rule_Directdeclarator_Lbracket_Static_Rbracket2 = 171
  Rule_Directdeclarator_Lbracket_Times_Rbracket = 172
  Rule_Directdeclarator_Lparan_Rparan2 = 173
  Rule_Directdeclarator_Lparan_Rparan3 = 174
  Rule_Enumerationconstant_Identifier = 175
  Rule_Initializer = 176
  Rule_Initializer_Lbrace_Rbrace = 177
  Rule_Initializer_Lbrace_Comma_Rbrace = 178
  Rule_Pointer_Times = 179
  Rule_Pointer_Times2 = 180
  Rule_Pointeropt = 181
  Rule_Pointeropt2 = 182
  Rule_Initializerlist = 183
  Rule_Initializerlist_Comma = 184
  Rule_Designationopt = 185
  Rule_Designationopt2 = 186
  Rule_Designation_Eq = 187
  Rule_Designatorlist = 188
  Rule_Designatorlist2 = 189
  Rule_Designator_Lbracket_Rbracket = 190
  Rule_Designator_Dot_Identifier = 191
  Rule_Parametertypelistopt = 192
  Rule_Parametertypelistopt2 = 193
  Rule_Parametertypelist = 194
  Rule_Parametertypelist_Comma_Dotdotdot = 195
  Rule_Parameterlist = 196
  Rule_Parameterlist_Comma = 197
  Rule_Parameterdeclaration = 198
  Rule_Parameterdeclaration2 = 199
  Rule_Abstractdeclaratoropt = 200
  Rule_Abstractdeclaratoropt2 = 201
  Rule_Abstractdeclarator = 202
  Rule_Abstractdeclarator2 = 203
  Rule_Directabstractdeclaratoropt = 204
  Rule_Directabstractdeclaratoropt2 = 205
  Rule_Directabstractdeclarator_Lparan_Rparan = 206
  Rule_Directabstractdeclarator_Lbracket_Rbracket = 207
  Rule_Directabstractdeclarator_Lbracket_Times_Rbracket = 208
  Rule_Directabstractdeclarator_Lparan_Rparan2 = 209
  Rule_Directabstractdeclarator_Lparan_Rparan3 = 210
  Rule_Statement = 211
  Rule_Statement2 = 212
  Rule_Statement3 = 213
  Rule_Statement4 = 214
  Rule_Statement5 = 215
  Rule_Statement6 = 216
  Rule_Statement7 = 217
  Rule_Labeledstatement_Identifier_Colon = 218
  Rule_Labeledstatement_Case_Colon = 219
  Rule_Labeledstatement_Default_Colon = 220
  Rule_Compoundstatement_Lbrace_Rbrace = 221
  Rule_Compoundstatement_Lbrace_Rbrace2 = 222
  Rule_Blockitemlist = 223
  Rule_Blockitemlist2 = 224
  Rule_Blockitem = 225
  Rule_Blockitem2 = 226
  Rule_Expressionstatement_Semi = 227
  Rule_Selectionstatement_Switch_Lparan_Rparan = 228
  Rule_Ifstatement_If_Lparan_Rparan = 229
  Rule_Ifstatement_If_Lparan_Rparan_Else = 230
  Rule_Iterationstatement_While_Lparan_Rparan = 231
  Rule_Iterationstatement_Do_While_Lparan_Rparan_Semi = 232
  ''' <summary>
  ''' The two for rules are the form with an expression in the first clause and the form with a
  ''' declaration, which carries its own semicolon.
  ''' </summary>
  Rule_Iterationstatement_For_Lparan_Semi_Semi_Rparan = 233
  Rule_Iterationstatement_For_Lparan_Semi_Rparan = 234
  Rule_Jumpstatement_Goto_Identifier_Semi = 235
  Rule_Jumpstatement_Continue_Semi = 236
  Rule_Jumpstatement_Break_Semi = 237
  Rule_Jumpstatement_Return_Semi = 238
  Rule_Translationunit = 239
  Rule_Translationunit2 = 240
  Rule_Externaldeclaration = 241
  Rule_Externaldeclaration2 = 242
  Rule_Functiondefinition = 243
  Rule_Declarationlistopt = 244
  Rule_Declarationlistopt2 = 245
  Rule_Declarationlist = 246
  Rule_Declarationlist2 = 247
End Enum
