Option Strict Off
Option Explicit On
Option Infer Off

Imports Bridalio.Compiler.Parser
Imports System.Text

Namespace Parser

    ' the default constructor is prohibited
    Friend Class CalleVioLRAction
        Private symbolField As CalleVioSymbol
        Private actionField As CalleVioAction
        Private valueField As Integer

        Public ReadOnly Property Symbol() As CalleVioSymbol
            Get
                Return Me.symbolField
            End Get
        End Property

        Public ReadOnly Property Action() As CalleVioAction
            Get
                Return Me.actionField
            End Get
        End Property

        Public ReadOnly Property Value() As Integer
            Get
                Return Me.valueField
            End Get
        End Property

        Public Sub New(ByVal symbol As CalleVioSymbol, ByVal action As CalleVioAction, ByVal value As Integer)
            MyBase.New()
            Me.symbolField = symbol
            Me.actionField = action
            Me.valueField = value
        End Sub

        ''' <summary>
        ''' Formats as "(symbol,action,value)", with the action shown as its integer value rather
        ''' than its enum name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim b As StringBuilder = New StringBuilder
            b.Append("(")
            b.Append(Me.symbolField)
            b.Append(",")
            b.Append(CType(Me.actionField, Integer))
            b.Append(",")
            b.Append(Me.valueField & ")")
            Return b.ToString
        End Function
    End Class

    ''' <summary>
    ''' One LR state's actions, keyed by integer; each entry pairs a symbol with the action taken on
    ''' it.
    ''' </summary>
    Friend Class BxLRActionTable
        Inherits Dictionary(Of Integer, CalleVioLRAction)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Refills the stack with the terminals and end symbol this state accepts, for reporting
        ''' what was expected. Nonterminal entries are skipped. A null stack throws before anything
        ''' is cleared.
        ''' </summary>
        Public Sub SetExpectedTokens(ByVal stack As CalleVioTokenStack)
            If stack Is Nothing Then
                Throw New ArgumentNullException
            End If
            ' Clearing first keeps tokens from an earlier state out of the result.
            stack.Clear()

            Dim kvp As KeyValuePair(Of Integer, CalleVioLRAction)
            For Each kvp In Me
                Dim s As CalleVioSymbol = kvp.Value.Symbol
                If s.Kind = CalleVioSymbolType.Terminal Or _
                   s.Kind = CalleVioSymbolType.End Then
                    ' Push order follows dictionary enumeration, so the last entry enumerated ends
                    ' up on top.
                    stack.Push(New CalleVioToken(s.TableIndex, s.Name, s.Kind))
                End If
            Next kvp
        End Sub

        Public Overrides Function ToString() As String
            Dim b As StringBuilder = New StringBuilder
            Dim kvp As KeyValuePair(Of Integer, CalleVioLRAction)
            For Each kvp In Me
                b.AppendLine(kvp.Value.ToString)
            Next
            Return b.ToString
        End Function
    End Class
End Namespace
