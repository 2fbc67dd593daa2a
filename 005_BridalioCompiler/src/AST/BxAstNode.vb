Imports Bridalio.Compiler.Parser
Imports Bridalio.Compiler.Omf51.Nodes
Imports Bridalio.Compiler.Omf51
#If LOG_CODE_GEN Then
Imports Bridalio.Compiler.Omf51.Diagnostics
#End If

Namespace AST
    Partial Public MustInherit Class BxAstNode
        Implements Bridalio.Compiler.Parser.IBxParseTreeVisitor

#Region "Member"

        Private m_subnodes As BxAstNodeCollection
        Private m_parentNode As BxAstNode
#End Region

#Region "Properties"

        Public Property Tag As Object
        Public Property Name As String

#Region "navigation"

        Public ReadOnly Property Parent() As BxAstNode
            Get
                Return m_parentNode
            End Get
        End Property

        ''' <summary>
        ''' Gibt die Liste der Subknoten des Ast zurück.
        ''' </summary>
        Public ReadOnly Property Subnodes() As BxAstNodeCollection
            Get
                Return m_subnodes
            End Get
        End Property

#End Region

#End Region

#Region "Virtuals"

        Public Overridable ReadOnly Property Quickinfo As String
            Get
                Return Me.ToString
            End Get
        End Property

#End Region

#Region "CTOR"

        ''' <summary>
        ''' The parent given here is overwritten when the node is added to another node's Subnodes.
        ''' </summary>
        Public Sub New(ByVal parent As BxAstNode)
            Me.m_subnodes = New BxAstNodeCollection(Me)
            Me.m_parentNode = parent
        End Sub

        ''' <summary>
        ''' Parent stays Nothing until the node is added to some Subnodes collection.
        ''' </summary>
        Public Sub New()
            Me.m_subnodes = New BxAstNodeCollection(Me)
        End Sub

#End Region

#Region "BxAstNodeCollection"

        ''' <summary>
        ''' Keeps each child's Parent in sync with this list: an insert attaches the item to the
        ''' owner, and a replace or remove detaches the old item.
        ''' </summary>
        Public NotInheritable Class BxAstNodeCollection
            Inherits Collections.ObjectModel.Collection(Of BxAstNode)

            Private m_Owner As BxAstNode

            Protected Friend Sub New(ByVal owner As BxAstNode)
                Me.m_Owner = owner
            End Sub

            Protected Overrides Sub InsertItem(ByVal index As Int32, ByVal item As BxAstNode)
                item.m_parentNode = Me.m_Owner
                MyBase.InsertItem(index, item)
            End Sub

            Protected Overrides Sub SetItem(ByVal index As Int32, ByVal item As BxAstNode)
                ' The old item is detached before the new one is attached, so replacing an item
                ' with itself still leaves it attached.
                Me.Item(index).m_parentNode = Nothing
                item.m_parentNode = Me.m_Owner
                MyBase.SetItem(index, item)
            End Sub

            Protected Overrides Sub RemoveItem(ByVal index As Int32)
                Me.Item(index).m_parentNode = Nothing
                MyBase.RemoveItem(index)
            End Sub

            Public Sub AddRange(ByVal range As IList(Of BxAstNode))
                For Each ele As BxAstNode In range
                    Me.Add(ele)
                Next
            End Sub

            ''' <summary>
            ''' This overload is needed because IList(Of T) is invariant: a list of declarations
            ''' does not convert to IList(Of BxAstNode).
            ''' </summary>
            Public Sub AddRange(ByVal range As Global.System.Collections.Generic.IList(Of Ast.BxAstDeclaration))
                For Each ele As BxAstNode In range
                    Me.Add(ele)
                Next
            End Sub

            ''' <summary>
            ''' Keeps the list order and also matches derived types, because TypeOf ... Is accepts
            ''' subclasses. The result is empty when nothing matches.
            ''' </summary>
            Public Function GetTypedSubnodeList(Of typ)() As List(Of typ)
                Dim result As New List(Of typ)
                Dim node As Object

                For Each node In Me
                    If TypeOf node Is typ Then
                        result.Add(DirectCast(node, typ))
                    End If
                Next

                Return result
            End Function
        End Class

#End Region

#Region "IBxParseTreeVisitor"

        Protected MustOverride Sub Visit(ByVal node As Bridalio.Compiler.Parser.CalleVioReduction) Implements Bridalio.Compiler.Parser.IBxParseTreeVisitor.Visit

#End Region

    End Class

    Public Class BxAstDummyNode
        Inherits BxAstNode

        Protected Overrides Sub Visit(node As Parser.CalleVioReduction)
            Throw New NotSupportedException
        End Sub
    End Class
End Namespace
