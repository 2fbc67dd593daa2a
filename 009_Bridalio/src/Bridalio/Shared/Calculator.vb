Namespace Bridalio.[Shared]


    ' Standard implementation for Int32
    Public Class IntegerCalculator
        Implements ICalculator(Of Integer)

        ''' <summary>
        ''' Integer division truncates toward zero, so -7 \ 2 gives -3, not -4. A zero divisor
        ''' throws DivideByZeroException, and Integer.MinValue \ -1 throws OverflowException because
        ''' 2147483648 does not fit.
        ''' </summary>
        Public Function Divide(ByRef op1 As Integer, ByRef op2 As Integer) As Integer Implements ICalculator(Of Integer).Divide
            Return op1 \ op2
        End Function

        ''' <summary>
        ''' Under Visual Basic's default overflow checking, a product outside the Int32 range throws
        ''' OverflowException rather than wrapping. The same holds for Add, Subtract, Increment and
        ''' Decrement.
        ''' </summary>
        Public Function Multiplicate(ByRef op1 As Integer, ByRef op2 As Integer) As Integer Implements ICalculator(Of Integer).Multiplicate
            Return op1 * op2
        End Function

        Public Function Subtract(ByRef op1 As Integer, ByRef op2 As Integer) As Integer Implements ICalculator(Of Integer).Subtract
            Return op1 - op2
        End Function

        ''' <summary>
        ''' The ByRef arguments are only read and never assigned, so the caller's values stay
        ''' unchanged.
        ''' </summary>
        Public Function Add(ByRef op1 As Integer, ByRef op2 As Integer) As Integer Implements ICalculator(Of Integer).Add
            Return op1 + op2
        End Function

        Public Function Decrement(ByRef op As Integer) As Integer Implements ICalculator(Of Integer).Decrement
            Return op - 1
        End Function

        Public Function Increment(ByRef op As Integer) As Integer Implements ICalculator(Of Integer).Increment
            Return op + 1
        End Function

        Public Function Max(ByRef op1 As Integer, ByRef op2 As Integer) As Integer Implements ICalculator(Of Integer).Max
            Return Math.Max(op1, op2)
        End Function

        Public Function Min(ByRef op1 As Integer, ByRef op2 As Integer) As Integer Implements ICalculator(Of Integer).Min
            Return Math.Min(op1, op2)
        End Function

        Public Function GreaterEqual(ByRef op1 As Integer, ByRef op2 As Integer) As Boolean Implements ICalculator(Of Integer).GreaterEqual
            Return op1 >= op2
        End Function

        Public Function LessEqual(ByRef op1 As Integer, ByRef op2 As Integer) As Boolean Implements ICalculator(Of Integer).LessEqual
            Return op1 <= op2
        End Function

        Public Function IsNegative(ByRef op As Integer) As Boolean Implements ICalculator(Of Integer).IsNegative
            Return op < 0
        End Function

        ''' <summary>
        ''' Zero is neither positive nor negative, so callers need IsZero to cover that case.
        ''' </summary>
        Public Function IsPositive(ByRef op As Integer) As Boolean Implements ICalculator(Of Integer).IsPositive
            Return op > 0
        End Function

        Public Function IsZero(ByRef op As Integer) As Boolean Implements ICalculator(Of Integer).IsZero
            Return op = 0
        End Function

        ''' <summary>
        ''' Math.Abs throws OverflowException for Integer.MinValue, because +2147483648 has no Int32
        ''' form.
        ''' </summary>
        Public Function Abs(ByRef op1 As Integer) As Integer Implements ICalculator(Of Integer).Abs
            Return Math.Abs(op1)
        End Function
    End Class


    ' Standard implementation for Int64
    Public Class LongCalculator
        Implements ICalculator(Of Long)

        ''' <summary>
        ''' Truncates toward zero, like the Int32 version. A zero divisor throws
        ''' DivideByZeroException, and Long.MinValue \ -1 throws OverflowException.
        ''' </summary>
        Public Function Divide(ByRef op1 As Long, ByRef op2 As Long) As Long Implements ICalculator(Of Long).Divide
            Return op1 \ op2
        End Function

        Public Function Multiplicate(ByRef op1 As Long, ByRef op2 As Long) As Long Implements ICalculator(Of Long).Multiplicate
            Return op1 * op2
        End Function

        Public Function Subtract(ByRef op1 As Long, ByRef op2 As Long) As Long Implements ICalculator(Of Long).Subtract
            Return op1 - op2
        End Function

        Public Function Add(ByRef op1 As Long, ByRef op2 As Long) As Long Implements ICalculator(Of Long).Add
            Return op1 + op2
        End Function

        Public Function Decrement(ByRef op As Long) As Long Implements ICalculator(Of Long).Decrement
            Return op - 1
        End Function

        Public Function Increment(ByRef op As Long) As Long Implements ICalculator(Of Long).Increment
            Return op + 1
        End Function

        Public Function Max(ByRef op1 As Long, ByRef op2 As Long) As Long Implements ICalculator(Of Long).Max
            Return Math.Max(op1, op2)
        End Function

        Public Function Min(ByRef op1 As Long, ByRef op2 As Long) As Long Implements ICalculator(Of Long).Min
            Return Math.Min(op1, op2)
        End Function

        Public Function GreaterEqual(ByRef op1 As Long, ByRef op2 As Long) As Boolean Implements ICalculator(Of Long).GreaterEqual
            Return op1 >= op2
        End Function

        Public Function LessEqual(ByRef op1 As Long, ByRef op2 As Long) As Boolean Implements ICalculator(Of Long).LessEqual
            Return op1 <= op2
        End Function

        Public Function IsNegative(ByRef op As Long) As Boolean Implements ICalculator(Of Long).IsNegative
            Return op < 0
        End Function

        Public Function IsPositive(ByRef op As Long) As Boolean Implements ICalculator(Of Long).IsPositive
            Return op > 0
        End Function

        Public Function IsZero(ByRef op As Long) As Boolean Implements ICalculator(Of Long).IsZero
            Return op = 0
        End Function

        ''' <summary>
        ''' Math.Abs throws OverflowException for Long.MinValue, because its positive value has no
        ''' Int64 form.
        ''' </summary>
        Public Function Abs(ByRef op1 As Long) As Long Implements ICalculator(Of Long).Abs
            Return Math.Abs(op1)
        End Function
    End Class

End Namespace
