Option Explicit On
Option Strict On
Option Infer Off

Imports System.Collections.ObjectModel
Imports System.Windows.Forms

''' <summary>
''' Diese Klasse Stellt ein Enum Bezeichner da.
''' </summary>
''' <remarks></remarks>
Public Class BxEnumTypeNode
    Inherits BxTypeNode

#Region " Konstruktor "

    ''' <summary>
    ''' Standardkonstruktor.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Flags are added to those of the base, so an enum counts as an integer, arithmetic
        ' and scalar type.
        Me.SetFlags(Me.Flags Or BxTypeNodeID.Integer Or BxTypeNodeID.Arithmetic Or BxTypeNodeID.Scalar Or BxTypeNodeID.Enum Or BxTypeNodeID.BaseType)
        ' This size is fixed for every enum, independent of the number or values of its
        ' elements.
        Me.MemorySize = 16
    End Sub

#End Region

#Region " Eigenschaften "

    ''' <summary>
    ''' Diese Klasse speichert die einzelnen Elemente.
    ''' </summary>
    ''' <remarks></remarks>
    Public Elements As New Collection(Of KeyValuePair(Of String, Integer))

#End Region

#Region " Überschriebene Methoden "

    ''' <summary>
    ''' Gibt den Typknoten der Klasse zurück.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
        Dim node As New TreeNode("Enum: " & Me.Name, 12, 12)

        ' Elements keep insertion order and may repeat a name. Each one is shown as "Name =
        ' Value", for example "RED = 0".
        For Each e As KeyValuePair(Of String, Integer) In Me.Elements
            node.Nodes.Add(New TreeNode(e.Key & " = " & e.Value, 13, 13))
        Next

        Me.AppendMetaNodes(node)
        Return node
    End Function

#End Region

End Class
