Imports System.IO
Imports System.Text.RegularExpressions

#Region "Compiler Error / Warnign Messages"
''' <summary>
''' Zentrale Liste aller Compiler-Fehlermeldungen
''' 0-99: General errors
''' 100-599: C51 Fehlermeldungen als Sprachkonstrukt
''' 600-699 Bx51 spezifische Adressierungsfehler, Spezialtypen usw.
''' 700-999: allgemeine Fehlermeldungen
''' </summary>
Public Class BxCompilerErrorMessages
    ''' <summary>
    ''' Compiler-Messages
    ''' </summary>
    Private fLibMessages As Dictionary(Of Integer, String)

    ''' <summary>
    ''' Default: English
    ''' </summary>
    Default Public ReadOnly Property Message(ByVal index As Integer) As String
        Get
            ' Dictionary.Item throws KeyNotFoundException for a number that has no entry, for
            ' example 57, 89 or anything between 115 and 499 after Clear. Callers that may pass an
            ' unchecked number should test it with Contains first.
            Return Me.fLibMessages.Item(index)
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the whole number-to-text table from scratch. The constructor depends on it, and a
    ''' caller can run it again later to drop everything Add appended and get back the default set.
    ''' Texts are handed back exactly as stored, so changing the wording of an entry here changes
    ''' what every caller shows for that number.
    ''' </summary>
    Public Sub Clear()
        ' Emptying the table first is what lets Clear be called again to restore the default
        ' catalogue. It also drops every message that Add appended, so numbers returned by Add are
        ' no longer valid afterwards.
        Me.fLibMessages.Clear()
        ' Each number may be added only once, because Dictionary.Add throws ArgumentException on a
        ' duplicate key. Check that a number is unused before adding or renumbering an entry here.
        Me.fLibMessages.Add(0, "Syntax-Error in Instruction: wrong or missing operands")
        ' Number 1 is for a badly formed variable name, while number 12 below is for a name that
        ' is absent altogether. Keep the two apart when choosing which number to report.
        Me.fLibMessages.Add(1, "Error on Variable Naming")
        ' Numbers 2 and 49 both describe an SFR that is not known for the product, so either key
        ' yields a message pointing at the product-specific definition. Number 51 is the related
        ' case where the name is fine but the address does not exist on the product.
        Me.fLibMessages.Add(2, "Error on SFR Naming: Unknown SFR; product specific definition missing")
        ' Labels are covered by several keys: 3 for an invalid name, 4 for a missing colon, 73 and
        ' 505 for a label that does not exist, 500 for an invalid assembly label name and 504 for
        ' a duplicate definition. Check them all before adding another label message.
        Me.fLibMessages.Add(3, "Lable is not valid; Register R0..R7 are reserved names in 8051 assembly; Labels must start with a character or underline, must not contain reserved assembly names; a point '.Label' is required to avoid the mix-up with vars")
        ' Numbers 4 and 8 both mention a missing colon. Number 4 concerns a label definition and
        ' number 8 the end of a line, so the context decides which one applies.
        Me.fLibMessages.Add(4, "Error on Label Definition; i.e. on colon ':' missing")
        Me.fLibMessages.Add(5, "Error on Define; e.g. on Label Naming; syntax error")
        ' Numbers 6 and 7 are a pair: 6 reports a Define-Macro that is never closed and 7 an
        ' ENDDEFINE that has no opening Define-Macro. Numbers 5, 22 and 52 cover other Define
        ' problems.
        Me.fLibMessages.Add(6, "THe Define-Macro does not end corretly")
        Me.fLibMessages.Add(7, "There is an extra ENDDEFINE; ENDDEFINE does not have a Define-Macro")
        Me.fLibMessages.Add(8, "Error on end-of-line; i.e. a colon was missed")
        ' Numbers 9 and 10 are the matching pair for sections such as functions: 9 says a section
        ' ends with an End keyword and 10 reports that the End is missing.
        Me.fLibMessages.Add(9, "This Section finishe with End; e.g. ENDFUNCTION")
        Me.fLibMessages.Add(10, "This Section is missing an End; e.g. ENDFUNCTION is missing")
        Me.fLibMessages.Add(11, "Compiler-Directives: Syntax Error")
        ' Number 12 is the last entry in the unbroken run from 0. The next key written in source
        ' order is 19, and the keys in between only exist once the later lines of this Sub have
        ' run.
        Me.fLibMessages.Add(12, "Missing Name; i.e. Variable name, SFR name etc.")
        ' Numbers 13 to 18 are added further down, so this block is not a complete sequence;
        ' search the whole Sub before choosing a number.
        Me.fLibMessages.Add(19, "Funktion aufgerufen; but variables allowed are only Pointer R0..R7")
        ' Number 20 lists the only two data orders accepted, MSBF and LSBF. If another order is
        ' ever accepted, this text has to change with it, or callers will show an outdated rule.
        Me.fLibMessages.Add(20, "Data Order: only MSBF and LSBF allowed")
        Me.fLibMessages.Add(21, "SFR Access: not allowed")
        ' Number 22 covers defines that would redefine existing assembly names or reserved words.
        ' Number 52 is the separate case of a define that refers back to itself.
        Me.fLibMessages.Add(22, "Not allowed DEFINE: do not change or define by Defines and Macros existed assembly-names e.g. a, b or use reserved words e.g. Now only Functions are allowed should be")
        ' Number 23 is the broad message for a line containing a wrong type identifier, operator
        ' or instruction. More specific keys such as 72 or 82 describe particular line-start
        ' errors.
        Me.fLibMessages.Add(23, "Wrong Typeidentifier OR Operator OR instruction within the line")
        ' Texts may span several lines joined with vbCrLf, so whatever displays them has to allow
        ' multi-line text.
        Me.fLibMessages.Add(24, "Error on Type definition and usage" & vbCrLf & "The type definition" & vbCrLf & "- is using already in EEPROM or Code-Segment")
        ' Loop syntax messages are spread out: 25 for FOR and Do loops, 76 for a label inside a
        ' FOR init statement and 107 for loops mixed with generators. Pick the most specific one.
        Me.fLibMessages.Add(25, "FOR Do Loop Syntax Error")
        ' Number 26 rejects one data segment being placed in more than one memory class. Numbers
        ' 28 to 37 that follow deal with other segment and memory model definition errors.
        Me.fLibMessages.Add(26, "Data Seg exist in more as one Memory-Class; at the moment it is not allowed to define two Memory Classes in the same Storage Area")
        ' The keys do not have to be added in ascending order, since lookup is by key. Entries
        ' such as 58, 63, 60, 59 and 13 to 18 appear out of sequence and are still found by
        ' number.
        Me.fLibMessages.Add(58, "Code and EEPROM does not accepted Data Type definition in the segment.")
        ' Key 58 appears just before this line, in the place where 27 would be expected, and 27
        ' itself is only added much later. Reading the block in order therefore does not show
        ' which numbers are still free.
        Me.fLibMessages.Add(28, "Wrong Segment name (must not be match with reserved works such as 'PP' or 'code' for code-segment.")
        Me.fLibMessages.Add(29, "Segments are not defined in the memory model.")
        ' A text built with a line continuation and vbCrLf is still one dictionary value under one
        ' key. Numbers 30, 41 and 55 are built this way, and a lookup returns the whole multi-line
        ' string at once.
        Me.fLibMessages.Add(30, "MemoryModel: All Memory classes must be defined in the memory model." & vbCrLf & _
                               "Segment: Variables or data buffer can be not memory class be assigned in range of 10 memory clases defined in the memory model")
        Me.fLibMessages.Add(31, "Error on Code Segment Definition")
        Me.fLibMessages.Add(32, "Error on Segment definition 'EEPRSEG xxx'")
        Me.fLibMessages.Add(33, "Segment SELECTION: Segment must be specified by TYPE assignment or SEGMENT <Segment name> is mesed up")
        Me.fLibMessages.Add(34, "Segment identifier '@BX_SEG_FLASH'; i.e. data type expression in code definition e.g. '@...' is missing")
        Me.fLibMessages.Add(35, "Error on data type; declarations Fixed name, structur and bit-order")
        Me.fLibMessages.Add(36, "Error on Memory Location; memory class name including memory space must specified or missing 'at <address>' expression at States or Data Type Definitions")
        Me.fLibMessages.Add(37, "EEprom Definition: @BX_SEG_EEPROM typeexpreesion is missing")
        Me.fLibMessages.Add(38, "Variable: start expression R0..R7 in Statement 'var, R0..R7, i.e. ',R...' is missing or wrong name definition")
        Me.fLibMessages.Add(39, "Error on Data type declaration")
        ' Number 40 mentions internal error codes 1000 to 1100 only inside its text. Those numbers
        ' are not keys in this table, so passing one of them to the default property throws rather
        ' than returning this message.
        Me.fLibMessages.Add(40, "Compiler error occured due bug in the BxCompiler. Code: Internal error 1000 - 1100")
        Me.fLibMessages.Add(41, "Compiler directive 'SYRTAX EXTENSION ON' or states with 'ENABLE DECLARATION' may be used." & vbCrLf & _
                                        "Check Code if Bx51 extension are missed or 'Sytax Extension ON'-call is missed.")
        Me.fLibMessages.Add(42, "Function syntax invalide:" & vbCrLf & "The measured function code does not start with the key-word FUNCTION")
        Me.fLibMessages.Add(43, "Error within Type Declaration: Usage of type within the memory space code and eepror is not allowed. i.e. eeprom, flash or PP space does not allowed variable definition, Code Definition or DATA TYPE definition.")
        ' Key 48 directly follows 43 here. Keys 44 to 47 are added further down, so the run 43 to
        ' 48 is only complete once the whole Sub has finished.
        Me.fLibMessages.Add(48, "Address definition allowed only for variables and SFRs and Segment Classes")
        Me.fLibMessages.Add(49, "SFR not defined: if an SFR is not defined in the product specific datasheet; check the sfr name and data sheet description")
        Me.fLibMessages.Add(50, "SFR bit-pattern error: BIT, BYTE or WORD is using in the wrong kind (bit for byte, byte for bit,..); wrong bit name or use of symbol x instead of register name")
        Me.fLibMessages.Add(51, "SFR address error: SFR address does not exists in your product; i.e. 0x7F is allowed on a 8052 but not in 8051; for simulator verification you can use 8052 as product)")
        Me.fLibMessages.Add(52, "Define Syntax Error: Define with Define it self is not allowed i.e. Define A=B; Define B=C is allowed; Define B=A is not")
        Me.fLibMessages.Add(53, "SFR usage not allowed within in the given context; e.g. instruction MOVC A,@A+PC using PC in the add-function ")
        Me.fLibMessages.Add(54, "Instruction call is missed in the wrong context. Example Prologe or Epilog calles can't be called within assembler code")
        Me.fLibMessages.Add(55, "Error on Generator Calls: syntax error or called Generator not exists!" & vbCrLf & _
                                        "Remember: Generators must called in Generator-code" & vbCrLf & _
                                        "Instructions only call within the code segment; not in the Generator Definition")
        Me.fLibMessages.Add(56, "Addressing Error: Non Addresable SFR must used as SFRs or segment not exists e.g. pdata or data memory not exists in this system")
        ' Number 73 and number 505 both report a label that does not exist. Number 505 is worded
        ' for Goto targets in Bx51 code, while 73 is the short general form.
        Me.fLibMessages.Add(73, "Label does not exist")
        Me.fLibMessages.Add(74, "In Line Addressing funciton & bit - use this expression only with SFR" & vbCrLf & _
                                        "incorrect use in 'if SFR & Bit' or in instruction 'SFR & BIT'")
        Me.fLibMessages.Add(75, "Assembler Label must not point to a line witout instruction; instead goto a line with instruction e.g. a code lbl 'comment doe not accepted" & vbCrLf & _
                                         "The label after a string, e.g. a comment, has to go into a new line")
        ' From here on, many keys are added out of order: 63, 60 and 59 fill gaps left above,
        ' followed by further gap fillers. The dictionary keeps them by number, not by the order
        ' in which they are added.
        Me.fLibMessages.Add(63, "Address definition: Error on using @ operator")
        Me.fLibMessages.Add(60, "Error on verifying the Code Segement: this error can occure ba the usage of Remove Unused Misra Code")
        Me.fLibMessages.Add(59, "IF Syntax Error")
        Me.fLibMessages.Add(16, "Degine can not defined twice")
        ' Number 27 is present even though its text says there is no error. Looking up 27
        ' therefore succeeds and returns that text instead of throwing.
        Me.fLibMessages.Add(27, "no error; define for debugging")
        Me.fLibMessages.Add(14, "Type Declaration: Fixed Type names and general usage definitions e.g. types for struct are not accepted; check the syntax for the whole definition, e.g. struct {<sub>} <type name>;")
        Me.fLibMessages.Add(15, "Typedefinition, error on usage of")
        ' With 13 added here, and 14 to 18 in the surrounding lines, the range 13 to 18 is
        ' complete. From this point the range 0 to 28 has no remaining gaps.
        Me.fLibMessages.Add(13, "Variable Declaration: wrong typname or type params")
        Me.fLibMessages.Add(18, "Data type definition: The type has already defined in segment of the code or eeprom segments; in both segments decalarios can't be defined")
        ' Number 45 is added among the later gap fillers. It is needed together with 46 and 47
        ' below to close the range between 43 and 48.
        Me.fLibMessages.Add(45, "There are no segments defined; please define segments in the header or in the subdirectory at the end of the file (WatchCode Syntax); Use the directive SEGMENT <segment name> <memory class name> (e.g. SEGMENT VARS, STARTUPVARS V.0 at 0x10) or TYPE sfrtestvars3 at sfr1os_int_ * 0x00857C;")
        Me.fLibMessages.Add(17, "Instruction executing with SFR; SFRs with direct addressing could be executing with valid instructions; only valid source names are allowed")
        Me.fLibMessages.Add(46, "TYPE declaration: Error in data type definition or at definition in segment or eeprom")
        Me.fLibMessages.Add(47, "Miss Configured: the configured infos for checking the type not declared or do not containts required infos; ")
        Me.fLibMessages.Add(61, "STATES and DATA TYPE MEMORY-Location-Definitions; Memory space not acceptee on data type declaration, only in segment definition inclusive the space,e.g. the EEPROM:7SEG or SEGMENT")
        Me.fLibMessages.Add(62, "Missing Memory Location in State or Data Type Definitions: Check the state or type definition for valid location name expressions; e.g. SEGMENT Start; not like the reservend word @eeprom or eeprom. If the problem not solved check the memmodel and type definitions")
        Me.fLibMessages.Add(76, "FOR: remove a label from the init-statement and goto above these settings put the label; goto syntax error")
        ' Keys 64 to 72 are added in ascending order on consecutive lines. Number 69 is the
        ' general failure to build a syntax pattern, and 65 is the related rule that expressions
        ' must follow the architecture's pattern syntax.
        Me.fLibMessages.Add(64, "C Code to Asm Generator Call Syntax error")
        Me.fLibMessages.Add(65, "Sytax must follow BX51 Complex Expression Syntax and the valid Partten Expression of the Architecture")
        Me.fLibMessages.Add(66, "Syntax replacement definitions are wrong; replacement must definie the pattern in ~~ brackets e.g. MOVC A, ~@R0~")
        Me.fLibMessages.Add(67, "NEW: The ~name~ is not valid e.g tmp is identical with the default name tmp")
        Me.fLibMessages.Add(68, "ASM-Code Syntax Recognation Error: You can use any function using R0..R7 or A within the assemby code as long the instruction defined with @R0 or @DPTR. But you can't define a new instruction like MOVC or a subroutine SUBDIR")
        Me.fLibMessages.Add(69, "Complex Expression Error: because there is no valid Syntax pattern build from the given expression and the Syntax Patterns defined for the selected architecture")
        Me.fLibMessages.Add(70, "Generator is not valide. Please use generators for only one line and avoid expression combination "";""")
        Me.fLibMessages.Add(71, "Assignment Syntax Error. Multiple Assignment must be using fuctions only; at the moment (Bx 0.9.x) No assignment like 'a = a+1+5' is allowed in the compiler only 'a = a+1'")
        Me.fLibMessages.Add(72, "Code line does not start with a valid expression Label, Instruction, Assigment or Start of Function or State")
        Me.fLibMessages.Add(77, "Generator without Register Param error 'Keep Reg Params' requires parameters")
        ' Key 79 is added before 78. Both concern generators: 79 rejects a generator line that
        ' starts with another generator, and 78 rejects a generator call placed inside an assembly
        ' instruction.
        Me.fLibMessages.Add(79, "Generator syntax error. Generator can't be start with a generator: remember each generator-code-line must call a assembly instruction")
        Me.fLibMessages.Add(78, "Generator Call Error: it's not valid call within a assembly instruction")
        ' Number 81 is reached before 80, which is only added further down. A lookup of 80 made
        ' while this Sub is still running would not find it, but after Clear returns all of them
        ' are present.
        Me.fLibMessages.Add(81, "Code Segment not defined: If you are using compiler directive without code only assembly instruction, bit and Codeblock CODE ...END can be used and evaluate; please add at least the segment CODE")
        Me.fLibMessages.Add(82, "Generator code syntax error: Generator-line does not start with on of valid assembly instructions; i.e. a instruction is missing or wrong syntax")
        Me.fLibMessages.Add(83, "Generator Call: Generator Call syntax error; Not allowed syntax e.g. 'condition A < B' should be Replacement-Syntax 'A < B'")
        Me.fLibMessages.Add(84, "Condition expression does not valid; please check syntax for using '<' '>' '=' '+' etc. in the right way")
        Me.fLibMessages.Add(85, "Generator Error: Generator calls itself (e.g. as first or last code line recursive); Insert an assemebler instruction before the last generator statement")
        Me.fLibMessages.Add(86, "Generator syntax error: Bx generator call should be written with replacement sytax '{ GENERATOR }'; please check syntax")
        Me.fLibMessages.Add(87, "Line Asigments: complex expressions can't be used within ASM code; Bx Language does not accept binary operators (i.e. 'x+1','x & 3', ...) or complex expressions 'x+1>'A'. In ASM code operator instructions @R0 or @DPTR instructions MOVC A, @A+DPTR are allowed but not the definition of alternative subroutine code")
        ' Key 102 is added between 87 and 88, ahead of 100 and 101. The 100-plus keys come in no
        ' particular order, so check every line before reusing one of them.
        Me.fLibMessages.Add(102, "Psyudo instruction definition error: Psyudo functions should be defined in < >; e.g. <MOV A, R0>; Syntax error at call of a psydo instr. check name and params")
        Me.fLibMessages.Add(88, "Bx51_Code and C51 Advanced definitions: fct with bx51 code can't convert to assembly; i.e. convert C51 syntax into bx51 code")
        Me.fLibMessages.Add(90, "Line Assigment: addressing mode can't be used and determined; wrong combination of instruction with register names or values")
        Me.fLibMessages.Add(91, "Code line contains direct assignment, e.g. 'a=1' but at least one valid assembly instruction. Starting with the compiler directive 'assign CODE' only using assembly instructions and special direcetives are allowed.")
        ' Number 80 closes the gap left between 79 and 81. Together with 88 and 90 around it, the
        ' 73 to 99 run is now filled except for 89, which is never added in this Sub.
        Me.fLibMessages.Add(80, "Branch already exists: you are using the reference statement 'BRANCH <Branch-Succeedor>', but the branch is already exists")
        Me.fLibMessages.Add(92, "Code Branch syntax error: Code Syntax error - Segment name or BxCode is missing" & vbCrLf & _
                                        "Each code block must start with SEGMENT <code-segments>; e.g. 'segment code' or a BX_CODE or BX_EEPROM definition. " & vbCrLf & _
                                        "Without a BX_CODE call at the beginning of the file the code inside .BX functions is interpreted as assembly. if yo want to create an Bx51 code use the BX_CODE directive at file- or function-start")
        Me.fLibMessages.Add(93, "Function is not defined;" & vbCrLf & _
                                        "Code Synatax Error" & vbCrLf & _
                                        "- Definition after the final 'End' of the function" & vbCrLf & _
                                        "- Function outside the code definition' or" & vbCrLf & _
                                        "- is using compiler directive 'No Function Definition'")
        Me.fLibMessages.Add(94, "Code End Sytnax error: Fuction body start or end with a reserverd keyword like 'End..'; Function start with the keyword functions and have a body in the code with assembly lines or Bx51 Code block. The the End should or the end of a compiler directive, a BX_CODE or SEGMENT CODE directive or the function should removed and marked as ARCH or ID directive")
        Me.fLibMessages.Add(96, "BX_CODE CALL: C51 is mixed up with Bx51 code; only C51 or only Bx51 code are allowed")
        Me.fLibMessages.Add(97, "Expression Error; wring calls within a expression evaluation are used; e.g. complex compare exprssions 'a > 'A' ' < b' are not allowed in assembly code or <TMP> = txt1, txt2' is not a valid assigment (text can not converted to number-values'")
        Me.fLibMessages.Add(98, "INTERRUPT ERROR replaced with a temp. switch to code what is using an ISR; All interrupt calls should replaced like bread crums in an ending code to notice this function is related on x interrupt")
        Me.fLibMessages.Add(99, "All ISR are cleared and removed from the code journal; but the backup journal have a invalide structur. May be an producer system bug or an MAJOR usage error")
        ' Numbers 108 and 109 are both assembly errors: 108 covers a JMP to a missing label or
        ' segment, and 109 covers the misuse of the reserved register names R0 to R7, which number
        ' 3 also mentions for labels.
        Me.fLibMessages.Add(108, "Wrong Assembly code: JMP used but label is not exists or code-segment is not exist or mixed up with ASM instructions in the code segment (go to START before and add compiler directive 'ASSIGN CODE .. END')")
        Me.fLibMessages.Add(109, "Wrong Assembly registernames are used: R0 .. R7 are reserved register names in the 8051 Assembly code, do not use them instead with register with a define e.g. define rn0=r0 of as variable name or use the bx-id 1000 (check the ID-documentation)")
        Me.fLibMessages.Add(100, "Code Branch does not contains a (valid) successor branch name as Return Value and states can't called or ENABLed. Especially State-in-State call syntax error; enable or or states can be defined only in states (or STATE codeblocks)")
        Me.fLibMessages.Add(104, "MODE declarations are wrong. MODE definitions can't defined in the same language unit; so check if Bx51-Syntax extension or C51_XX are set OFF or if Code or Data block are missing")
        Me.fLibMessages.Add(105, "State is already defined for example with assignments like 'photo = StateXX': is just not allowed. Or demx-code is missed")
        Me.fLibMessages.Add(112, "STATE or IDs can't start with a gaps; i.e. 'state xx' is wrong due black space; IDs also can't end with black spaces, endexample 'id 200 ' is wrong due the black spave after 200")
        Me.fLibMessages.Add(103, "State name is not exists or renamed with using the replacement directive; i.e. 'state RenamedState' code-symbols e.g. SS_TMP is not allowed")
        Me.fLibMessages.Add(110, "Transition is missing in the StateMachine: Due code optimization every State need a condition if the call will executed: else not = no transition. Insert a Transition-In as first code-statement of the state: if a = 1 goto State")
        Me.fLibMessages.Add(107, "Loop mixed up: Generator isn't called or defined in the ASM code, but loop statements or label does not exists (do not replace 'loop do, until var==1' with 'for to 2 if flag = 1 exit' because different commandtypes):")
        Me.fLibMessages.Add(95, "Assembly code label or generator call does not refer to Code but to FLASH or instruction for this type can't located. Check code symbols e.g. _TMP_INT is independ from the def. somewhere in release-code without interupt enabling")
        Me.fLibMessages.Add(113, "New feature: Definition states and not allowed segments; functions-relvated segment-access do not allowed with SLIDER! Funktionen-designed segment sind nicht bei zugelassenen SELECTOREN einzusetzen.")
        Me.fLibMessages.Add(106, "Syntax error combining of  pre-compiler directives: call before using a special pre-compiler directive, e.g. 'syntax extension ON', 'segment off', 'assign code off', ID directive")
        Me.fLibMessages.Add(114, "State machine dead Block fouond: State machine (or interrupt, called state) is stopped socket a head for event ID")
        ' Adding 44 here removes the last gap below 57. After this line, the only keys from 0 to
        ' 110 not yet present are 57 and 89, which this Sub never adds, and 101.
        Me.fLibMessages.Add(44, "A parameter expression is needed at the next bx- or ASM-command call; Syntax error e.g. 'if ,cc_C == 1 then...' or IF A_Flags.1 = 1 then ENDIF")
        Me.fLibMessages.Add(101, "Mutliple assigments of the variable (i.e. assigment of a variable more as one time within a clock cycle or by one sate in casse differnt events): some containers do not allow copies of variables; check the assigment to find the container and reposition them e.g. a state can only reposition values to their in-container or the variable can contain in the d- or u- container in different states or same ID transitions. AS alternative check the IDs; type def. contain sometimes u and d vars but k is used")
        ' Adding 111 completes the unbroken run from 100 to 114. Together with 101 on the line
        ' before, the 100-plus group is now whole, and only the 500 block remains to be added.
        Me.fLibMessages.Add(111, "raising to the power of Syntax Error types can't rasied e.g. 2^2 is allowed")
        ' The 500 to 505 block is the only use of the 100 to 599 range above 114. Any number from
        ' 115 to 499 is unused and makes the default property throw.
        Me.fLibMessages.Add(500, "Assembly Code: Label-name is not valid. Labels must start with Character, the underline is allowed and the first point (starting with .label). Please check the label name string the name must comply with Bx_labels.")
        ' Number 501 is the general message for assembly code that cannot be converted. Number 500
        ' before it is the more specific case of an invalid label name.
        Me.fLibMessages.Add(501, "Error: Assembly code can't convert due code syntax error")
        Me.fLibMessages.Add(502, "Array not valid; syntax error; missing bracket or wrong length definition within an arra; synatx e.g. x = { 0, 10}. Check array if a array definition with string e.g. 'x = {A,B, 'Text'}' is used; Bx-compiler currently support not string arrays, so paste it as Bx51-Code")
        ' Number 503's text says array errors that are part of an assembly line are reported under
        ' CODELINE. Number 502 is the entry for the array syntax itself.
        Me.fLibMessages.Add(503, "Variant error: because of a array could be a part of a ASM line; both group CODELINE and CODEARRAY; we just use CODELINE in error messages")
        ' Key 505 is added before 504. Both are label errors: 505 for a Goto target that is
        ' missing and 504 for a label defined more than once.
        Me.fLibMessages.Add(505, "Label not exists: in Bx51-CODE the Goto label must exist; just check the complete code for typos")
        Me.fLibMessages.Add(504, "Label more than one time defined. Labelnames should identify only one place in the code, because the name identify a function (loop, etc.) and only one Function can exacutet at a time -)")
    End Sub

    ''' <summary>
    ''' Returns True for the default numbers and for any number handed out by Add, until the next
    ''' Clear. For example, Contains(57) is False, Contains(504) is True, and Contains(119) becomes
    ''' True only after the first Add that follows Clear.
    ''' </summary>
    Public Function Contains(ByVal id As Integer) As Boolean
        ' Use this before the default property, which throws instead of returning Nothing for an
        ' unknown number.
        Return Me.fLibMessages.ContainsKey(id)
    End Function

    ''' <summary>
    ''' Add general message and return new index ID
    ''' this index cant be used in the error reporter, but help you to find it
    ''' </summary>
    Public Function Add(ByVal message As String) As Integer
        ' The new key is the current entry count, not the highest key plus one. After Clear the
        ' table holds 119 entries (0 to 114 without 57 and 89, plus 500 to 505), so the first call
        ' returns 119 and the next returns 120. Dictionary.Add throws ArgumentException if that
        ' key is already present.
        Dim addin As Integer = fLibMessages.Count
        ' Since the key equals Count, messages added after Clear get the consecutive numbers 119,
        ' 120 and so on. The 382nd such call computes 500, which the default set already holds, so
        ' Dictionary.Add throws at that point.
        Me.fLibMessages.Add(addin, message)
        ' return last added index
        Return addin
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Loads the default settings.
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Public Sub New()
        ' The dictionary must be created before Clear runs, because Clear begins by calling Clear
        ' on it and would fail on Nothing.
        Me.fLibMessages = New Dictionary(Of Integer, String)
        ' Running Clear here means a new instance is filled straight away and needs no separate
        ' setup call. Every default number can be looked up immediately after construction.
        Me.Clear()
    End Sub

End Class
#End Region
