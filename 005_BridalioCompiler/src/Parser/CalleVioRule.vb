Imports System.Text

Namespace Parser

    Friend Class CalleVioRule

        ''' <summary>
        ''' Shared sentinel rule at index 0 whose left side is an End-kind symbol named _Empty_ and
        ''' whose right side is empty.
        ''' </summary>
        Public Shared ReadOnly Empty As CalleVioRule

        Shared Sub New()
            Empty = New CalleVioRule(0, New CalleVioSymbol(0, "_Empty_", CalleVioSymbolType.End))
        End Sub

        Public LeftSide As CalleVioSymbol

        ' the symbols on the right side of the rule
        Public RightSide As New SymbolCollection()

        ' in which table is the rule all used
        Public TableIndex As Integer

        Public Class SymbolCollection
            Inherits List(Of CalleVioSymbol)

            Public Overrides Function ToString() As String
                Dim y As SymbolCollection = Me
                Dim sb As StringBuilder = New StringBuilder()
                ' An empty right side prints as {Empty}; otherwise the symbols are joined by
                ' spaces with the trailing space trimmed.
                If (Me.Count = 0) Then
                    sb.Append("{Empty}")
                Else
                    For Each symbol As CalleVioSymbol In y
                        sb.Append(symbol.ToString() + " ")
                    Next
                End If

                Return sb.ToString().TrimEnd()
            End Function

        End Class

        Public Sub New(ByVal p_tableIndex As Integer, ByVal p_head As CalleVioSymbol)
            Me.TableIndex = p_tableIndex
            Me.LeftSide = p_head
        End Sub

        Public Overrides Function ToString() As String
            Dim sb As StringBuilder = New StringBuilder()
            ' The left side prints by bare name and the right side via symbol ToString, e.g. "decl
            ' -> <spec> ;".
            sb.AppendFormat("{0} -> {1}", Me.LeftSide.Name, Me.RightSide.ToString())
            Return sb.ToString()
        End Function
    End Class

End Namespace
