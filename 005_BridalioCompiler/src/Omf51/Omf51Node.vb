Imports System.Collections.ObjectModel

Namespace Omf51.Nodes

    ''' <summary>
    ''' A node of an OMF-51 module tree: the module, its scopes, and the records inside them
    ''' (contents, fixups, code lookup tables, debug records). A node knows its parent, so every
    ''' node reaches the module it belongs to.
    ''' </summary>
    Public MustInherit Class Omf51Node

        Private m_parent As Omf51Node
        Private ReadOnly m_subNodes As Omf51NodeCollection

        Protected Sub New()
            m_subNodes = New Omf51NodeCollection(Me)
        End Sub

        Public Property Parent() As Omf51Node
            Get
                Return m_parent
            End Get
            Friend Set(ByVal value As Omf51Node)
                m_parent = value
            End Set
        End Property

        ''' <summary>
        ''' The nodes inside this one, in record order.
        ''' </summary>
        Public ReadOnly Property SubNodes() As Omf51NodeCollection
            Get
                Return m_subNodes
            End Get
        End Property

        ''' <summary>
        ''' The module this node belongs to; Nothing for a node outside any module.
        ''' </summary>
        Public Overridable ReadOnly Property Modul() As Omf51Module
            Get
                Dim n As Omf51Node = m_parent
                While n IsNot Nothing
                    Dim m As Omf51Module = TryCast(n, Omf51Module)
                    If m IsNot Nothing Then Return m
                    n = n.Parent
                End While
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' All nodes below this one, depth first in record order.
        ''' </summary>
        Friend Iterator Function Descendants() As IEnumerable(Of Omf51Node)
            For Each n As Omf51Node In m_subNodes
                Yield n
                For Each d As Omf51Node In n.Descendants()
                    Yield d
                Next
            Next
        End Function

        ''' <summary>
        ''' Writes the records of this node and of its subnodes.
        ''' </summary>
        Friend MustOverride Sub WriteTo(ByVal writer As OMF51Writer)

    End Class

    ''' <summary>
    ''' The subnodes of a node; adding a node makes this node its parent.
    ''' </summary>
    Public Class Omf51NodeCollection
        Inherits Collection(Of Omf51Node)

        Private ReadOnly m_owner As Omf51Node

        Friend Sub New(ByVal owner As Omf51Node)
            m_owner = owner
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Omf51Node)
            If item Is Nothing Then Throw New ArgumentNullException("item")
            item.Parent = m_owner
            MyBase.InsertItem(index, item)
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As Omf51Node)
            If item Is Nothing Then Throw New ArgumentNullException("item")
            item.Parent = m_owner
            MyBase.SetItem(index, item)
        End Sub

    End Class

    ''' <summary>
    ''' A node that is a list of record items (segment definitions, symbols, fixups, ...).
    ''' </summary>
    Public MustInherit Class Omf51NodeList(Of T)
        Inherits Omf51Node
        Implements IList(Of T)

        Private ReadOnly m_items As New List(Of T)

        Protected Overridable Sub OnInsert(ByVal item As T)
        End Sub

        Default Public Property Item(ByVal index As Integer) As T Implements IList(Of T).Item
            Get
                Return m_items(index)
            End Get
            Set(ByVal value As T)
                OnInsert(value)
                m_items(index) = value
            End Set
        End Property

        Public ReadOnly Property Count() As Integer Implements ICollection(Of T).Count
            Get
                Return m_items.Count
            End Get
        End Property

        Public ReadOnly Property IsReadOnly() As Boolean Implements ICollection(Of T).IsReadOnly
            Get
                Return False
            End Get
        End Property

        Public Sub Add(ByVal item As T) Implements ICollection(Of T).Add
            OnInsert(item)
            m_items.Add(item)
        End Sub

        Public Sub Insert(ByVal index As Integer, ByVal item As T) Implements IList(Of T).Insert
            OnInsert(item)
            m_items.Insert(index, item)
        End Sub

        Public Sub Clear() Implements ICollection(Of T).Clear
            m_items.Clear()
        End Sub

        Public Function Contains(ByVal item As T) As Boolean Implements ICollection(Of T).Contains
            Return m_items.Contains(item)
        End Function

        Public Sub CopyTo(ByVal array() As T, ByVal arrayIndex As Integer) Implements ICollection(Of T).CopyTo
            m_items.CopyTo(array, arrayIndex)
        End Sub

        Public Function IndexOf(ByVal item As T) As Integer Implements IList(Of T).IndexOf
            Return m_items.IndexOf(item)
        End Function

        Public Function Remove(ByVal item As T) As Boolean Implements ICollection(Of T).Remove
            Return m_items.Remove(item)
        End Function

        Public Sub RemoveAt(ByVal index As Integer) Implements IList(Of T).RemoveAt
            m_items.RemoveAt(index)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return m_items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_items.GetEnumerator()
        End Function

    End Class

End Namespace
