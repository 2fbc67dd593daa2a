Namespace Bridalio.[Shared].BxTypes
''' <summary>
''' Span given by Start and a signed Length. All arithmetic goes through TC, so one class serves
''' Long, Integer and Double.
''' </summary>
Public Class BxSpan(Of T As IComparable, TC As {ICalculator(Of T), New})
    ''' <summary>
    ''' One calculator per closed generic type. The New constraint lets Activator create it.
    ''' </summary>
    Private Shared ReadOnly Calc As TC = Activator.CreateInstance(Of TC)()

    Private _start As T
    Private _length As T

    ''' <summary>
    ''' Liefert die 1. Adresse des Bereiches
    ''' </summary>
    Public ReadOnly Property Start() As T
        Get
            Return _start
        End Get
    End Property

    ''' <summary>
    ''' Liefert die Anzahl der Elemente des Bereiches
    ''' </summary>
    Public ReadOnly Property Length As T
        Get
            Return _length
        End Get
    End Property

    ''' <summary>
    ''' Liefert die letzte Adresse
    ''' </summary>
    Public ReadOnly Property Last As T
        Get
            ' Last is inclusive. Start 10 with Length 5 gives 14. Length -3 gives 9. Length 0
            ' gives Start.
            Dim result As T = Start
            If Calc.IsPositive(Length) Then
                result = Calc.Add(Start, Length)
                result = Calc.Decrement(result)
            ElseIf Calc.IsNegative(Length) Then
                result = Calc.Decrement(result)
            End If
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Liefert die 1.Adresse des Bereiches
    ''' es wird immer die kleinere Adresse benutzt
    ''' </summary>
    Public ReadOnly Property First As T
        Get
            ' A negative Length places the span below Start. Start 10 with Length -3 gives First
            ' 7, so the span is 7..9.
            Dim result As T = Start
            If Calc.IsNegative(Length) Then
                result = Calc.Add(Start, Length)
            End If
            Return result
        End Get
    End Property

    Public ReadOnly Property AbsLength As T
        Get
            Return Calc.Abs(_length)
        End Get
    End Property

    ''' <summary>
    ''' Turns this span into the union of both, gap included. Start becomes the lower bound and
    ''' Length becomes positive. Example: 10..14 extended by 20..24 gives Start 10, Length 15.
    ''' </summary>
    Public Sub Extend(ByVal range As BxSpan(Of T, TC))
        Dim newStart As T = Calc.Min(First, range.First)
        Dim newEnd As T = Calc.Max(Last, range.Last)
        ' When both ends coincide, the old Length is kept as its absolute value.
        If newStart.CompareTo(newEnd) <> 0 Then
            _length = Calc.Subtract(newEnd, newStart)
            _length = Calc.Increment(_length)
        Else
            _length = Calc.Abs(_length)
        End If
        _start = newStart
    End Sub

    ''' <summary>
    ''' All bounds are inclusive. Spans that share a single address intersect.
    ''' </summary>
    Public Function Intersects(ByVal value As BxSpan(Of T, TC)) As Boolean
        Dim a1 As Boolean = Calc.LessEqual(First, value.First) AndAlso Calc.GreaterEqual(Last, value.First)
        Dim e1 As Boolean = Calc.LessEqual(First, value.Last) AndAlso Calc.GreaterEqual(Last, value.Last)
        Dim a2 As Boolean = Calc.GreaterEqual(value.First, First) AndAlso Calc.LessEqual(value.Last, Last)
        Dim e2 As Boolean = Calc.GreaterEqual(First, value.First) AndAlso Calc.LessEqual(Last, value.Last)
        Return (a1 OrElse e1 OrElse a2) OrElse e2
    End Function

    Public Function Intersects(ByVal value As T) As Boolean
        Return Calc.GreaterEqual(value, First) AndAlso Calc.LessEqual(value, Last)
    End Function

    Public Shared Operator =(ByVal op1 As BxSpan(Of T, TC), ByVal op2 As BxSpan(Of T, TC)) As Boolean
        Return op1.Equals(op2)
    End Operator

    Public Shared Operator <>(ByVal op1 As BxSpan(Of T, TC), ByVal op2 As BxSpan(Of T, TC)) As Boolean
        Return Not op1.Equals(op2)
    End Operator

    Public Sub New(ByVal start As T, ByVal length As T)
        _start = start
        _length = length
    End Sub
End Class

''' <summary>
''' Empty builds a new instance on every call, because Extend can change a span.
''' </summary>
Public Class BxLongSpan
    Inherits BxSpan(Of Long, LongCalculator)

    Public Shared ReadOnly Property Empty As BxLongSpan
        Get
            Return New BxLongSpan(0, 0)
        End Get
    End Property

    Public Sub New(ByVal start As Long, ByVal length As Long)
        MyBase.New(start, length)
    End Sub

    ''' <summary>
    ''' Copies only Start and Length.
    ''' </summary>
    Public Function Clone() As BxLongSpan
        Return New BxLongSpan(Start, Length)
    End Function

    Public Overrides Function ToString() As String
        Return String.Format(System.Globalization.CultureInfo.CurrentCulture, "{{Start={0},Length={1}}}", Start, Length)
    End Function

End Class

Public Class BxIntegerSpan
    Inherits BxSpan(Of Integer, IntegerCalculator)

    Public Sub New(ByVal start As Integer, ByVal length As Integer)
        MyBase.New(start, length)
    End Sub

End Class

Public Class BxDoubleSpan
    Inherits BxSpan(Of Double, DoubleCalculator)

    Public Sub New(ByVal start As Double, ByVal length As Double)
        MyBase.New(start, length)
    End Sub

End Class

''' <summary>
''' The tag travels along unchanged and plays no part in intersection tests.
''' </summary>
Public Class BxLongSpanWithTag
    Inherits BxLongSpan
    Private ReadOnly _tag As Object

    Public ReadOnly Property Tag() As Object
        Get
            Return _tag
        End Get
    End Property

    Public Sub New(ByVal start As Long, ByVal length As Long, ByVal tag As Object)
        MyBase.New(start, length)
        _tag = tag
    End Sub
End Class
End Namespace
