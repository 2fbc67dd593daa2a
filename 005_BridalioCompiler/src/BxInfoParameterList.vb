Imports System.Collections.ObjectModel
Imports Bridalio.Compiler.AST
Imports System.Collections.Generic
Imports Bridalio.Compiler.Parser

''' <summary>
''' Parameters in declaration order, plus the parenthesis and comma tokens around them. The
''' comma list starts empty and DeclaratorInfo fills it.
''' </summary>
Public Class BxInfoParameterList
    Inherits Collection(Of FunctionParamInfo)


    Private _leftParenthesisToken As BxToken
    Private _rightParenthesisToken As BxToken
    Private _commaList As Collection(Of BxToken)


    Private _ast As BxAstNode

    Public ReadOnly Property CommaTokenList() As Collection(Of BxToken)
        Get
            Return Me._commaList
        End Get
    End Property


    ''' <summary>
    ''' Gets the tokens of the parameter list: the parentheses, the commas and the name tokens of the parameters.
    ''' </summary>
    ''' <value>List(of BxToken)</value>
    Public ReadOnly Property Signature() As ReadOnlyCollection(Of BxToken)
        Get
            Dim result As New List(Of BxToken)
            result.Add(Me.LeftParenthesisToken)
            Dim nameTypeNodeList As KeyValuePair(Of DeclaratorInfo, BxTypeNode)
            For index As Integer = 0 To Me.Count - 1
                nameTypeNodeList = Me.Item(index).ToNameTypeNodePair
                'Wir müssen an dieser Stelle die Parameter und die davor stehenden Kommata aneinander reihen!
                If (index > 0) Then
                    ' Comma index - 1 goes before parameter index. Missing commas are skipped
                    ' rather than throwing, and commas beyond Count - 1 are never emitted.
                    ' Example: parameters a, b with one comma c give "(", a, c, b, ")".
                    If (index - 1 < Me._commaList.Count) Then
                        result.Add(Me._commaList(index - 1))
                    End If
                End If

                ' A parameter without a name token adds nothing, but the comma before it is
                ' still included.
                If (nameTypeNodeList.Key IsNot Nothing AndAlso nameTypeNodeList.Key.NameToken IsNot Nothing) Then
                    result.Add(nameTypeNodeList.Key.NameToken)
                End If
            Next
            result.Add(Me.RightParenthesisToken)
            Return New ReadOnlyCollection(Of BxToken)(result)
        End Get
    End Property

    Public ReadOnly Property LeftParenthesisToken() As BxToken
        Get
            Return Me._leftParenthesisToken
        End Get
    End Property

    Public ReadOnly Property RightParenthesisToken() As BxToken
        Get
            Return Me._rightParenthesisToken
        End Get
    End Property

    Public Sub New(ByVal leftParenthesis As BxToken, _
                   ByVal rightParenthesis As BxToken, _
                   ByVal ast As BxAstNode)
        Me._leftParenthesisToken = leftParenthesis
        Me._rightParenthesisToken = rightParenthesis
        Me._ast = ast

        Me._commaList = New Collection(Of BxToken)
    End Sub

End Class
