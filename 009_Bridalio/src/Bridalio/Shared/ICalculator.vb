Namespace Bridalio.Shared
''' <summary>
''' Abstracts arithmetic over T so that generic code can compute without operator constraints;
''' operands are passed ByRef, which avoids copying large value types but also lets implementations
''' modify them.
''' </summary>
Public Interface ICalculator(Of T)


    Function Add(ByRef op1 As T, ByRef op2 As T) As T

    Function Subtract(ByRef op1 As T, ByRef op2 As T) As T

    Function Multiplicate(ByRef op1 As T, ByRef op2 As T) As T

    Function Divide(ByRef op1 As T, ByRef op2 As T) As T

    Function Increment(ByRef op As T) As T

    Function Decrement(ByRef op As T) As T

    Function Max(ByRef op1 As T, ByRef op2 As T) As T

    Function Min(ByRef op1 As T, ByRef op2 As T) As T

    Function Abs(ByRef op1 As T) As T

    ''' <summary>
    ''' Only LessEqual and GreaterEqual compare two operands, so strict comparisons and equality
    ''' have to be built from these two.
    ''' </summary>
    Function LessEqual(ByRef op1 As T, ByRef op2 As T) As Boolean

    Function GreaterEqual(ByRef op1 As T, ByRef op2 As T) As Boolean

    Function IsNegative(ByRef op As T) As Boolean

    Function IsPositive(ByRef op As T) As Boolean

    Function IsZero(ByRef op As T) As Boolean

End Interface
End Namespace
