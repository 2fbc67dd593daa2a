Namespace Bridalio.[Shared]

    ' Standard implementation for Double
    Public Class DoubleCalculator
        Implements ICalculator(Of Double)

        Public Function Divide(ByRef op1 As Double, ByRef op2 As Double) As Double Implements ICalculator(Of Double).Divide
            Return op1 / op2
        End Function

        Public Function Multiplicate(ByRef op1 As Double, ByRef op2 As Double) As Double Implements ICalculator(Of Double).Multiplicate
            Return op1 * op2
        End Function

        Public Function Subtract(ByRef op1 As Double, ByRef op2 As Double) As Double Implements ICalculator(Of Double).Subtract
            Return op1 - op2
        End Function

        Public Function Add(ByRef op1 As Double, ByRef op2 As Double) As Double Implements ICalculator(Of Double).Add
            Return op1 + op2
        End Function

        Public Function Decrement(ByRef op As Double) As Double Implements ICalculator(Of Double).Decrement
            Return op - 1
        End Function

        Public Function Increment(ByRef op As Double) As Double Implements ICalculator(Of Double).Increment
            Return op + 1
        End Function

        Public Function Max(ByRef op1 As Double, ByRef op2 As Double) As Double Implements ICalculator(Of Double).Max
            Return Math.Max(op1, op2)
        End Function

        Public Function Min(ByRef op1 As Double, ByRef op2 As Double) As Double Implements ICalculator(Of Double).Min
            Return Math.Min(op1, op2)
        End Function

        Public Function GreaterEqual(ByRef op1 As Double, ByRef op2 As Double) As Boolean Implements ICalculator(Of Double).GreaterEqual
            Return op1 >= op2
        End Function

        Public Function LessEqual(ByRef op1 As Double, ByRef op2 As Double) As Boolean Implements ICalculator(Of Double).LessEqual
            Return op1 <= op2
        End Function

        Public Function IsNegative(ByRef op As Double) As Boolean Implements ICalculator(Of Double).IsNegative
            Return op < 0
        End Function

        Public Function IsPositive(ByRef op As Double) As Boolean Implements ICalculator(Of Double).IsPositive
            Return op > 0
        End Function

        Public Function IsZero(ByRef op As Double) As Boolean Implements ICalculator(Of Double).IsZero
            Return op = 0
        End Function

        Public Function Abs(ByRef op1 As Double) As Double Implements ICalculator(Of Double).Abs
            Return Math.Abs(op1)
        End Function
    End Class

End Namespace
