Imports System.Globalization
Namespace Bridalio.[Shared].BxTypes
''' <summary>
''' Text position ordered by line first, then by column.
''' </summary>
Public Structure BxPosition

    Public Shared Empty As New BxPosition(0, 0)

    Public Property Line() As Long
    Public Property Column() As Long

    Public Sub New(ByVal Line As Long, ByVal Column As Long)
        Me.Line = Line
        Me.Column = Column
    End Sub

    ''' <summary>
    ''' X maps to Column and Y maps to Line.
    ''' </summary>
    Public Sub New(ByVal pt As Point)
        Line = pt.Y
        Column = pt.X
    End Sub

    ''' <summary>
    ''' Line decides first: (2,9) &lt; (3,0) because 2 &lt; 3. Column is compared only on equal
    ''' lines.
    ''' </summary>
    Public Shared Operator <(ByVal op1 As BxPosition, ByVal op2 As BxPosition) As Boolean
        If op1.Line < op2.Line Then
            Return True
        ElseIf op1.Line = op2.Line Then
            Return op1.Column < op2.Column
        Else
            Return False
        End If
    End Operator
    Public Shared Operator >(ByVal op1 As BxPosition, ByVal op2 As BxPosition) As Boolean
        If op1.Line > op2.Line Then
            Return True
        ElseIf op1.Line = op2.Line Then
            Return op1.Column > op2.Column
        Else
            Return False
        End If
    End Operator

    Public Shared Operator =(ByVal op1 As BxPosition, ByVal op2 As BxPosition) As Boolean
        Return op1.Line = op2.Line AndAlso op1.Column = op2.Column
    End Operator
    ''' <summary>
    ''' Both fields are compared, so this is always the negation of =.
    ''' </summary>
    Public Shared Operator <>(ByVal op1 As BxPosition, ByVal op2 As BxPosition) As Boolean
        Return op1.Line <> op2.Line OrElse Not op1.Column = op2.Column
    End Operator


    Public Overrides Function ToString() As String
        Return String.Format(CultureInfo.CurrentCulture, "{{Line={0};Column={1}}}", Line, Column)
    End Function

End Structure
End Namespace
