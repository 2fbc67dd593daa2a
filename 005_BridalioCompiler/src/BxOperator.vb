''' <summary>
''' Tells apart operators written the same way, such as prefix and postfix ++.
''' </summary>
Public Enum BxOperatorCategory
    Normal
    Prefix
    Postfix
End Enum


Public Enum BxOperatorAssociativity
    LeftToRight
    RightToLeft
End Enum

''' <summary>
''' Members are listed in C precedence order, highest first; values are implicit, so moving one
''' changes the number of every later member.
''' </summary>
Public Enum BxOperator
    None

    ' Primary group
    SubexpressionGrouping

    ' Postfix group
    PostfixIncrement
    PostfixDecrement

    FunctionCall
    ArraySubscripting
    ElementSelection
    ElementSelectionByPointer

    ' Unaray prefix group
    PrefixIncrement
    PrefixDecrement
    UnaryPlus
    UnaryMinus
    LogicalNot
    BitwiseNot

    Cast
    Dereference
    [AddressOf]
    SizeOf

    Multiplication
    Division
    Modulo
    Addition
    Subtraction
    ShiftLeft
    ShiftRight

    LessThan
    LessEqual
    GreaterThan
    GreaterEqual

    Equal
    NotEqual
    BitwiseAnd
    BitwiseXor
    BitwiseOr
    LogicalAnd
    LogicalOr

    ' Conditional types
    ConditionalExp

    ' AssignmentExpression
    Assign
    AssignSum
    AssignDifference
    AssignProduct
    AssignQuotient
    AssignRemainder
    AssignLeftShifted
    AssignRightShifted
    AssignBitwiseAnd
    AssignBitwiseOr
    AssignBitwiseXor
    Comma

End Enum
