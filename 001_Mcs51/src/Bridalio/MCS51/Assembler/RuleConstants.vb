Namespace Bridalio.MCS51.Assembler
    ''' <summary>
    ''' Values are GOLD Parser rule indices and must equal those in the compiled grammar table, so
    ''' never renumber or reorder them by hand.
    ''' </summary>
    Public Enum RuleConstants
        Rule_Start = 0
        Rule_Definition_Identifier_Equ = 1
        Rule_Definition_Identifier_Bit = 2
        Rule_Definition_Identifier_Data = 3
        Rule_Definition_Identifier_Xdata = 4
        Rule_Definition_Identifier_Idata = 5
        Rule_Definition_Identifier_Set = 6
        ''' <summary>
        ''' Numbered names such as Program2 or Statement5 only tell apart alternatives of one rule;
        ''' the grammar, not the name, decides what each matches.
        ''' </summary>
        Rule_Program = 7
        Rule_Program2 = 8
        Rule_Program_Asm_end = 9
        Rule_Program3 = 10
        Rule_Optfix_Fix = 11
        Rule_Optfix = 12
        Rule_Nl_Newline = 13
        ''' <summary>
        ''' Compare rules follow CompOperator's order at an offset of 14: Rule_Compareop_Gteq is 18,
        ''' and 18 minus 14 gives GreaterEqual, 4.
        ''' </summary>
        Rule_Compareop_Eq = 14
        Rule_Compareop_Ltgt = 15
        Rule_Compareop_Lt = 16
        Rule_Compareop_Gt = 17
        Rule_Compareop_Gteq = 18
        Rule_Compareop_Lteq = 19
        Rule_Label_Labeldef = 20
        Rule_Label_Lparan_Rparancolon = 21
        Rule_Number_Intnumber = 22
        Rule_Number_Hexnumber = 23
        Rule_Number_Octnumber = 24
        Rule_Number_Binnumber = 25
        Rule_Identifier_Identifier = 26
        ''' <summary>
        ''' Register rules run 27 to 34 in R0 to R7 order, so Rule_Register_R3 is 27 plus 3.
        ''' </summary>
        Rule_Register_R0 = 27
        Rule_Register_R1 = 28
        Rule_Register_R2 = 29
        Rule_Register_R3 = 30
        Rule_Register_R4 = 31
        Rule_Register_R5 = 32
        Rule_Register_R6 = 33
        Rule_Register_R7 = 34
        ''' <summary>
        ''' Aregister rules run 35 to 42 in the same order: Ar5 is 35 plus 5.
        ''' </summary>
        Rule_Aregister_Ar0 = 35
        Rule_Aregister_Ar1 = 36
        Rule_Aregister_Ar2 = 37
        Rule_Aregister_Ar3 = 38
        Rule_Aregister_Ar4 = 39
        Rule_Aregister_Ar5 = 40
        Rule_Aregister_Ar6 = 41
        Rule_Aregister_Ar7 = 42
        Rule_Indirect_Atr0 = 43
        Rule_Indirect_Atr1 = 44
        ''' <summary>
        ''' Instruction rules span 45 to 99; one mnemonic can have several rules, one for each
        ''' operand form.
        ''' </summary>
        Rule_Asminstruction_Add_Comma = 45
        Rule_Asminstruction_Addc_Comma = 46
        Rule_Asminstruction_Subb_Comma = 47
        Rule_Asminstruction_Inc = 48
        Rule_Asminstruction_Inc_Dptr = 49
        Rule_Asminstruction_Dec = 50
        Rule_Asminstruction_Mul_Ab = 51
        Rule_Asminstruction_Div_Ab = 52
        Rule_Asminstruction_Da = 53
        Rule_Asminstruction_Anl_Comma = 54
        Rule_Asminstruction_Anl_Comma_Div = 55
        Rule_Asminstruction_Orl_Comma = 56
        Rule_Asminstruction_Orl_Comma_Div = 57
        Rule_Asminstruction_Xrl_Comma = 58
        Rule_Asminstruction_Clr = 59
        Rule_Asminstruction_Cpl = 60
        Rule_Asminstruction_Rl = 61
        Rule_Asminstruction_Rlc = 62
        Rule_Asminstruction_Rr = 63
        Rule_Asminstruction_Rrc = 64
        Rule_Asminstruction_Swap = 65
        Rule_Asminstruction_Mov_Comma = 66
        Rule_Asminstruction_Mov_Dptr_Comma = 67
        Rule_Asminstruction_Movc_Comma_Ata_Plus_Dptr = 68
        Rule_Asminstruction_Movc_Comma_Ata_Plus_Pc = 69
        Rule_Asminstruction_Movx_Comma_Atdptr = 70
        Rule_Asminstruction_Movx_Comma = 71
        Rule_Asminstruction_Movx_Atdptr_Comma = 72
        Rule_Asminstruction_Push = 73
        Rule_Asminstruction_Pop = 74
        Rule_Asminstruction_Xch_Comma = 75
        Rule_Asminstruction_Xchd_Comma = 76
        Rule_Asminstruction_Setb = 77
        Rule_Asminstruction_Jc = 78
        Rule_Asminstruction_Jnc = 79
        Rule_Asminstruction_Jb_Comma = 80
        Rule_Asminstruction_Jnb_Comma = 81
        Rule_Asminstruction_Jbc_Comma = 82
        ''' <summary>
        ''' Acall and Ajmp each have a comma rule and a no-comma rule, so handling only one number
        ''' misses the other form.
        ''' </summary>
        Rule_Asminstruction_Acall_Comma = 83
        Rule_Asminstruction_Acall = 84
        Rule_Asminstruction_Lcall = 85
        Rule_Asminstruction_Call = 86
        Rule_Asminstruction_Ret = 87
        Rule_Asminstruction_Reti = 88
        Rule_Asminstruction_Ajmp_Comma = 89
        Rule_Asminstruction_Ajmp = 90
        Rule_Asminstruction_Ljmp = 91
        Rule_Asminstruction_Sjmp = 92
        Rule_Asminstruction_Jmp_Ata_Plus_Dptr = 93
        Rule_Asminstruction_Jmp = 94
        Rule_Asminstruction_Jz = 95
        Rule_Asminstruction_Jnz = 96
        Rule_Asminstruction_Cjne_Comma_Comma = 97
        Rule_Asminstruction_Djnz_Comma = 98
        Rule_Asminstruction_Nop = 99
        ''' <summary>
        ''' Data list rules for DB and DW; Dbcont has three alternatives and Dwcont has two.
        ''' </summary>
        Rule_Dbcont_Comma = 100
        Rule_Dbcont = 101
        Rule_Dbcont2 = 102
        Rule_Dwcont_Comma = 103
        Rule_Dwcont = 104
        Rule_Pseudoinstruction_Db = 105
        Rule_Pseudoinstruction_Dw = 106
        Rule_Pseudoinstruction_Ds = 107
        Rule_Pseudoinstruction_Org = 108
        Rule_Pseudoinstruction_Using = 109
        Rule_Pseudoinstruction_Stop = 110
        Rule_Pseudoinstruction___cycle_time_Eq = 111
        Rule_Pseudoinstruction_Dollarline_Stringliteral = 112
        Rule_Statements = 113
        Rule_Statements2 = 114
        Rule_Statement = 115
        Rule_Statement2 = 116
        Rule_Statement3 = 117
        Rule_Statement4 = 118
        Rule_Statement5 = 119
        Rule_Statement_Newline = 120
        Rule_Statement6 = 121
        Rule_Nonblockstm = 122
        Rule_Nonblockstm2 = 123
        Rule_Nonblockstm_Macrocall = 124
        ''' <summary>
        ''' Loops, For and If are grammar rules of their own, separate from the machine instruction
        ''' rules.
        ''' </summary>
        Rule_Loopstm_Do_Loop = 125
        Rule_Loopstm_Do_Loop2 = 126
        Rule_Loopstm_While_End_While = 127
        Rule_Testtype_While = 128
        Rule_Testtype_Until = 129
        Rule_Forstm_For_Eq_To_Next = 130
        Rule_Stepopt_Step = 131
        Rule_Stepopt = 132
        ''' <summary>
        ''' Each If kind (condition, Bit, Not Bit) has three rules: with End If, with a bare Then,
        ''' and with Else.
        ''' </summary>
        Rule_Ifstm_If_Then_End_If = 133
        Rule_Ifstm_If_Then = 134
        Rule_Ifstm_If_Then_Else = 135
        Rule_Ifstm_If_Bit_Then_End_If = 136
        Rule_Ifstm_If_Bit_Then = 137
        Rule_Ifstm_If_Bit_Then_Else = 138
        Rule_Ifstm_If_Not_Bit_Then_End_If = 139
        Rule_Ifstm_If_Not_Bit_Then = 140
        Rule_Ifstm_If_Not_Bit_Then_Else = 141
        Rule_Ifblocks_Elseif_Then = 142
        Rule_Ifblocks_Elseif_Bit_Then = 143
        Rule_Ifblocks_Elseif_Not_Bit_Then = 144
        Rule_Ifblocks_Else = 145
        Rule_Ifblocks = 146
        ''' <summary>
        ''' Expression rules span 147 to 191, from Expression down to Value.
        ''' </summary>
        Rule_Expression_Dot = 147
        Rule_Expression_Num = 148
        Rule_Expression = 149
        Rule_Bitexp_Or = 150
        Rule_Bitexp_Orelse = 151
        Rule_Bitexp_Xor = 152
        Rule_Bitexp = 153
        Rule_Andexp_And = 154
        Rule_Andexp_Andalso = 155
        Rule_Andexp = 156
        Rule_Notexp_Not = 157
        Rule_Notexp = 158
        Rule_Shiftexp_Ltlt = 159
        Rule_Shiftexp_Gtgt = 160
        Rule_Shiftexp = 161
        Rule_Concatexp_Amp = 162
        Rule_Concatexp = 163
        Rule_Addexp = 164
        Rule_Addexp2 = 165
        Rule_Addop_Plus = 166
        Rule_Addop_Minus = 167
        Rule_Modulusexp_Mod = 168
        Rule_Modulusexp = 169
        Rule_Multexp_Times = 170
        Rule_Multexp_Div = 171
        Rule_Multexp = 172
        Rule_Lowhighexp_Low = 173
        Rule_Lowhighexp_High = 174
        Rule_Lowhighexp = 175
        Rule_Negateexp_Minus = 176
        Rule_Negateexp = 177
        Rule_Powerexp_Caret = 178
        Rule_Powerexp = 179
        Rule_Value_Lparan_Rparan = 180
        Rule_Value = 181
        Rule_Value_True = 182
        Rule_Value_False = 183
        Rule_Value_A = 184
        Rule_Value_C = 185
        Rule_Value2 = 186
        Rule_Value3 = 187
        Rule_Value4 = 188
        Rule_Value_Stringliteral = 189
        Rule_Value5 = 190
        Rule_Value_Dollar = 191
    End Enum
End Namespace
