''' <summary>
''' Values are implicit and count up from None = 0, so inserting, removing or reordering a member
''' shifts the value of every later member up to the linker group. Code that stores or compares raw
''' numbers would then read a different error.
''' </summary>
Public Enum BxErrorID

#Region " NONE "
    ''' <summary>
    ''' None is 0, the value an unassigned BxErrorID field holds.
    ''' </summary>
    None
#End Region

#Region " COMPILER APPLICATION ERRORS "

    UnableToAllocateEnoughMemory
    UnableToCreateCompilerFile
    UnableToOpenInputFileX
    UnableToWriteOutputFile

#End Region

#Region " LEXER ERRORS "

    UnprintableCharacter0xnnSkipped
    UnclosedString
    UnclosedCharacterConstant
    UnclosedBlockComment
    StringIsTooLong
    InvalidCharacterConstant
    InvalidEscapeSequence

#End Region

#Region " PREPROCESSOR ERRORS "

    MacroParametersMustBeCommaSeparated
    MacroArgumentCountIsLesserThanExpected
    MacroParameterAfterSharpOperatorIsNoFormalParameter
    MacroArgumentCountIsGreaterThanExpected
    ExpectedIdentifierOrEllipsisInMacroParameterList
    DuplicateArgumentNameInMacroParameterlistX
    InvalidPathCharError

    MissingParameter
    SyntaxError
    TokenMayNotAppearInMacroParameterList
    MissingTokenInMacroParameterList
    NoMacroNameGivenInDefineDirective
    ''' <summary>
    ''' The Warning prefix is only part of the name; these members are numbered in the same sequence
    ''' as errors, and nothing in the value marks them as warnings.
    ''' </summary>
    WarningNoNewlineAtEndOfFile
    Warning__va_args__CanOnlyAppearInTheExpansionOfAC99VaridicMacro
    SharpSharpCanNotAppearAtEitherEndOfAMacroExpansion
    InvalidUseOfPreprocessorSharpSharpOperator
    Warning_MacroXRedefined
    DuplicateMacroParameterX
    WarningNoMatchingMacroSignatureFound
    MacroStackOverflow
    WarningMacroNameUsedInReplacementList
    WarningParameterXNotUsedInMacroReplacement
    WarningStringizeOperatorInReplacementlistUsedWithoutParameter

    FloatingPointConstantInPreprocessorExpression
    StringLiteralInPreprocessorExpression
    UnknownIdentifierX
    MissingClosingParenthesis
    SyntaxErrorInPreprocessorExpression
    PointerOperatorsArentAllowedInPreprocessorExpressions
    IntegerConstantIsTooLargeForThisType
    DivisionByZero
    ArithmeticOverflow

    MaximumIncludeNestingDeepReached
    IncludeRecursionWarning
    UndefHasNoEffectMacroXIsNotDefined

    ObjectMacroLooksLikeAnFunctionSignature

    MissingFalsePartOfConditionalExpression ' ? but no :
    PreprocessorEndifDirectiveWithoutLeadingIfDirective 'missing #if
    PreprocessorElseDirectiveWithoutLeadingIfDirective
    PreprocessorElifDirectiveWithoutLeadingIfDirective
    PreprocessorElseAfterElse
    PreprocessorUnterminatedIfDirective

    TokensAfterPreprocessorEndifDirectiveArenotAllowed
    TokensAfterPreprocessorElseDirectiveAreNotAllowed
    TokensAfterPreprocessorUndefDirectiveAreNotAllowed

    ExpectedWhitespaceBetweenMakroNameAndReplacementList
    MacroNamesMustBeIdentifiers

    VA_ARGS_ParameterMustbeTheLastParameter
    MacroParameterMustBeIdentifiers

    MacroCallArgumentsAreEndingWithComma
    CommaIsDirectlyFollowingComma



    MacroRedifinitionPreviousDefinedInX

    SyntaxErrorInLineDirective
    SyntaxErrorInIncludeDirective

    UnsignedIsOnlyAllowedForIntegerTypes
    TwoOrMoreTypesDeclaredForX
    DuplicateTypeModifiersForDeclaration
    DuplicateTypeSignsInDeclaration
    NotImpementedError

    ' Function parameter declaration

    ParameterDeclaredAsInline
    StorageClassSpecifiersAreInvalidInParameterDeclarations

    PreprocessorUnknownDirectiveDetected
    PreprocessorLineWithoutDirective
    PreprocessorWhiteSpaceAfterSharpSymbol

    SyntaxErrorInArgumentListOfFunctionMacro

    DuplicateConst
    DuplicateVolatile
    DuplicateRestrict
    CriticalError

    DuplicateAuto
    DuplicateStatic
    DuplicateRegister
    DuplicateExtern
    DuplicateTypedef
    MultipleStorageClassError

    MultipleTypesInDeclaration
    WarningWrongPositionOfUnsigned
    DuplicateIntKeyword


    DeclaredArrayOfFunctionsOrFunctionReturningArray
    UsedShortAndLongInOneDeclaration
    UsedShortModifierOnBitVariable
    UsedLongModifierOnBitVariable
    UnableToResolveType

#End Region

#Region " PARSER ERRORS "
    UnclosedIfDirective
#End Region

#Region " GENERIC PARSER ERRORS "
    InternalCompilerError
#End Region


#Region " INXX PARSER ERRORS "

    ExpectedSemicolon
    ExpectedBlockend
    ExpectedIdentifier
    ExpectedIntegerConstant

    DuplicateLabelError


#End Region

#Region " C2BX ERRORS "

    IncompatibleOperand

    ValueIsTooBigOrTooSmallForThisType
    SfrAddressConstantIsOutOfRange
    DataAddressConstantIsOutOfRange
    AssignmentOf16BitValueTo8BitValueWarning
    ExcessiveTokenSequenceAfterDefinedNameX

    MissingConstantAddressInSFRDeclaration
    SFRAddressMustBeConstant
    MissingReturnStatement
    CountOfParameterError
    AssignmentToAConstantIsNotPermitted

    InlineDeclarationInForStatementIsNotSupported
    RelativeJmpDestinationIsToFarAway

#End Region

#Region " LINKER ERRORS "
    ''' <summary>
    ''' Pinned at 500 so linker errors keep fixed values however many compiler errors come before;
    ''' the members below count on as 501, 502 and so on. Earlier members must stay under 500 or two
    ''' names would share a value.
    ''' </summary>
    MultipleMainMethods = 500
    UnresolvedExternalReference
    LinkerFoundNoEntryPoint
    CodeSegmentOverflow
    BitSegmentOverflow
    DataSegmentOverflow

#End Region

#Region " OTHER NAMES "
    ''' <summary>
    ''' Names some callers use for the errors above; each has the value of the error it names.
    ''' </summary>
    CharacterNotReconginizedInTextmode = UnprintableCharacter0xnnSkipped
    FloatNumberNotValidForPreprocessorConstant = FloatingPointConstantInPreprocessorExpression
    StringLiteralsNotValidForPreprocessorConstant = StringLiteralInPreprocessorExpression
    IdentifierMissing = UnknownIdentifierX
    MissedClosingBracket = MissingClosingParenthesis
    LiteralOrOperatorExpectedInPreprocessorExpression = SyntaxErrorInPreprocessorExpression
    OperatorXSHouldNotBeUsedHere = PointerOperatorsArentAllowedInPreprocessorExpressions
    ExpressionDividedByZero = DivisionByZero
    OverflowInIntegerConstantExpression = ArithmeticOverflow
    ExpectedColonX = MissingFalsePartOfConditionalExpression
    InvalidLineDirective = SyntaxErrorInLineDirective
    UnableToDetectTheFileNameToImportViaTheGivenMacroOrIncludeDirective = SyntaxErrorInIncludeDirective
    NotImplementedYet = NotImpementedError
    TypeMissing = UnableToResolveType
#End Region


End Enum
