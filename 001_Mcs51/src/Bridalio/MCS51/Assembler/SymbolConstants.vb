Namespace Bridalio.MCS51.Assembler
    ''' <summary>
    ''' Values are GOLD Parser symbol indices and must equal those in the compiled grammar table, so
    ''' never renumber or reorder them.
    ''' </summary>
    Public Enum SymbolConstants
        ''' <summary>
        ''' Indices 0 to 3 are the parser's special symbols: end of input, error, whitespace and
        ''' comment line.
        ''' </summary>
        Symbol_Eof = 0
        Symbol_Error = 1
        Symbol_Whitespace = 2
        Symbol_Commentline = 3
        ''' <summary>
        ''' Punctuation and operator terminals take 4 to 30, ahead of the keyword terminals.
        ''' </summary>
        Symbol_Minus = 4
        Symbol_Num = 5
        Symbol_Dollar = 6
        Symbol_Dollarline = 7
        Symbol_Amp = 8
        Symbol_Lparan = 9
        Symbol_Rparan = 10
        Symbol_Rparancolon = 11
        Symbol_Times = 12
        Symbol_Comma = 13
        Symbol_Dot = 14
        Symbol_Div = 15
        Symbol_Ata = 16
        Symbol_Atdptr = 17
        Symbol_Atr0 = 18
        Symbol_Atr1 = 19
        Symbol_Caret = 20
        Symbol___cycle_time = 21
        Symbol_Plus = 22
        Symbol_Lt = 23
        Symbol_Ltlt = 24
        Symbol_Lteq = 25
        Symbol_Ltgt = 26
        Symbol_Eq = 27
        Symbol_Gt = 28
        Symbol_Gteq = 29
        Symbol_Gtgt = 30
        ''' <summary>
        ''' Keyword terminals run alphabetically from A at 31 to Xrl at 143.
        ''' </summary>
        Symbol_A = 31
        Symbol_Ab = 32
        Symbol_Acall = 33
        Symbol_Add = 34
        Symbol_Addc = 35
        Symbol_Ajmp = 36
        Symbol_And = 37
        Symbol_Andalso = 38
        Symbol_Anl = 39
        ''' <summary>
        ''' Ar0 to Ar7 run 40 to 47 in order.
        ''' </summary>
        Symbol_Ar0 = 40
        Symbol_Ar1 = 41
        Symbol_Ar2 = 42
        Symbol_Ar3 = 43
        Symbol_Ar4 = 44
        Symbol_Ar5 = 45
        Symbol_Ar6 = 46
        Symbol_Ar7 = 47
        Symbol_Asm_end = 48
        Symbol_Binnumber = 49
        Symbol_Bit = 50
        Symbol_C = 51
        Symbol_Call = 52
        Symbol_Cjne = 53
        Symbol_Clr = 54
        Symbol_Cpl = 55
        Symbol_Da = 56
        Symbol_Data = 57
        Symbol_Db = 58
        Symbol_Dec = 59
        ''' <summary>
        ''' Div2 and Identifier2 are distinct symbols from Div and Identifier; only the number tells
        ''' which one is meant.
        ''' </summary>
        Symbol_Div2 = 60
        Symbol_Djnz = 61
        Symbol_Do = 62
        Symbol_Dptr = 63
        Symbol_Ds = 64
        Symbol_Dw = 65
        Symbol_Else = 66
        Symbol_Elseif = 67
        Symbol_End = 68
        Symbol_Equ = 69
        Symbol_False = 70
        Symbol_Fix = 71
        Symbol_For = 72
        Symbol_Hexnumber = 73
        Symbol_High = 74
        Symbol_Idata = 75
        Symbol_Identifier = 76
        Symbol_If = 77
        Symbol_Inc = 78
        Symbol_Intnumber = 79
        Symbol_Jb = 80
        Symbol_Jbc = 81
        Symbol_Jc = 82
        Symbol_Jmp = 83
        Symbol_Jnb = 84
        Symbol_Jnc = 85
        Symbol_Jnz = 86
        Symbol_Jz = 87
        Symbol_Labeldef = 88
        Symbol_Lcall = 89
        Symbol_Ljmp = 90
        Symbol_Loop = 91
        Symbol_Low = 92
        Symbol_Macrocall = 93
        Symbol_Mod = 94
        Symbol_Mov = 95
        Symbol_Movc = 96
        Symbol_Movx = 97
        Symbol_Mul = 98
        Symbol_Newline = 99
        Symbol_Next = 100
        Symbol_Nop = 101
        Symbol_Not = 102
        Symbol_Octnumber = 103
        Symbol_Or = 104
        Symbol_Orelse = 105
        Symbol_Org = 106
        Symbol_Orl = 107
        Symbol_Pc = 108
        Symbol_Pop = 109
        Symbol_Push = 110
        ''' <summary>
        ''' R0 to R7 are consecutive, 111 to 118: Symbol_R6 is 111 plus 6.
        ''' </summary>
        Symbol_R0 = 111
        Symbol_R1 = 112
        Symbol_R2 = 113
        Symbol_R3 = 114
        Symbol_R4 = 115
        Symbol_R5 = 116
        Symbol_R6 = 117
        Symbol_R7 = 118
        Symbol_Ret = 119
        Symbol_Reti = 120
        Symbol_Rl = 121
        Symbol_Rlc = 122
        Symbol_Rr = 123
        Symbol_Rrc = 124
        Symbol_Set = 125
        Symbol_Setb = 126
        Symbol_Sjmp = 127
        Symbol_Step = 128
        Symbol_Stop = 129
        Symbol_Stringliteral = 130
        Symbol_Subb = 131
        Symbol_Swap = 132
        Symbol_Then = 133
        Symbol_To = 134
        Symbol_True = 135
        Symbol_Until = 136
        Symbol_Using = 137
        Symbol_While = 138
        Symbol_Xch = 139
        Symbol_Xchd = 140
        Symbol_Xdata = 141
        Symbol_Xor = 142
        Symbol_Xrl = 143
        ''' <summary>
        ''' Nonterminal symbols take 144 to 182, again in alphabetical order; Identifier2 at 157 is
        ''' one of them.
        ''' </summary>
        Symbol_Addexp = 144
        Symbol_Addop = 145
        Symbol_Andexp = 146
        Symbol_Aregister = 147
        Symbol_Asminstruction = 148
        Symbol_Bitexp = 149
        Symbol_Compareop = 150
        Symbol_Concatexp = 151
        Symbol_Dbcont = 152
        Symbol_Definition = 153
        Symbol_Dwcont = 154
        Symbol_Expression = 155
        Symbol_Forstm = 156
        Symbol_Identifier2 = 157
        Symbol_Ifblocks = 158
        Symbol_Ifstm = 159
        Symbol_Indirect = 160
        Symbol_Label = 161
        Symbol_Loopstm = 162
        Symbol_Lowhighexp = 163
        Symbol_Modulusexp = 164
        Symbol_Multexp = 165
        Symbol_Negateexp = 166
        Symbol_Nl = 167
        Symbol_Nonminusblockstm = 168
        Symbol_Notexp = 169
        Symbol_Number = 170
        Symbol_Optfix = 171
        Symbol_Powerexp = 172
        Symbol_Program = 173
        Symbol_Pseudoinstruction = 174
        Symbol_Register = 175
        Symbol_Shiftexp = 176
        Symbol_Start = 177
        Symbol_Statement = 178
        Symbol_Statements = 179
        Symbol_Stepopt = 180
        Symbol_Testtype = 181
        Symbol_Value = 182
    End Enum
End Namespace
