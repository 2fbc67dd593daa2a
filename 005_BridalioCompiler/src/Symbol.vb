#Region "Imports"
Imports Bridalio.Compiler.AST
#End Region

''' <summary>
''' Pairs a name with its type node; both can be replaced after construction.
''' </summary>
Public Class Symbol

#Region "Member- & auto-properties"

    Public Property Name As String
    Public Property Typ As BxTypeNode

#End Region

#Region "Constructor(s)"

    Public Sub New(ByVal name As String, ByVal typ As BxTypeNode)
        Me.Name = name
        Me.Typ = typ
    End Sub

#End Region

End Class
