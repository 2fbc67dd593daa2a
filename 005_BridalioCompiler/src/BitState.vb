''' <summary>
''' States of the macro expansion machine (BxPP_RMIT). The members up to PUT_ARGUMENT_BACK are the
''' indexes 0 to 10 of its handler table; CompleteSTART ends the machine and has no handler.
''' </summary>
Friend Enum BitState
    SEARCH_MACRO = 0
    READ_ARGUMENTS = 1
    EXPAND_MACRO = 2
    TRY_EXPAND_MACRO = 3
    EXPAND_FUNCTION_MACRO = 4
    READ_BEGIN_OF_ARGUMENTS = 5
    READ_ARGUMENT = 6
    SKIP_WHILE_WHITESPACE = 7
    RAW_STRING_LITERAL = 8
    NEW_ARGUMENT = 9
    PUT_ARGUMENT_BACK = 10
    CompleteSTART = 11
End Enum
