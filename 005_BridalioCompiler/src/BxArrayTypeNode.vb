Option Explicit On
Option Strict On
Option Infer Off

Imports System.Windows.Forms

''' <summary>
''' Stellt einen Arraytyp dar.
''' </summary>
''' <remarks></remarks>
Public Class BxArrayTypeNode
    Inherits BxPointerTypeNode

#Region " Konstruktor "

    ''' <summary>
    ''' Standardkonstruktor.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' WA is cleared and Aggregate is set on top of whatever flags the pointer base left.
        Me.SetFlags(Me.Flags And (Not BxTypeNodeID.WA))
        Me.SetFlags(Me.Flags Or BxTypeNodeID.Aggregate)
    End Sub

#End Region

#Region " Eigenschaften "

    ''' <summary>
    ''' Gibt die Größe des Arraytyps an.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_size As Integer

    ''' <summary>
    ''' Gibt die Größe des Arraytyps an.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Size() As Integer
        Get
            Return m_size
        End Get
        Set(ByVal value As Integer)
            If value <> m_size Then
                m_size = value

                If Me.ReferencedType IsNot Nothing Then
                    ' For example, Size 10 with an element MemorySize of 2 gives 20. Without a
                    ' referenced type, MemorySize is left unchanged here, and setting the same
                    ' Size again never recomputes it.
                    Me.MemorySize = m_size * ReferencedType.MemorySize
                End If

            End If
        End Set
    End Property

#End Region

#Region " Methoden "

    ''' <summary>
    ''' Gibt den ersatz knoten zurück.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
        Dim node As New TreeNode("Array (" & Size & ")")

        ' A negative size is shown as plain "Array", without a count.
        If Me.m_size < 0 Then
            node.Text = "Array"
        End If

        node.ImageKey = "TYN_ARRAY"
        node.SelectedImageKey = "TYN_ARRAY"

        If Me.ReferencedType IsNot Nothing Then
            node.Nodes.Add(ReferencedType.ToTreeNode())
        Else
            node.Nodes.Add(New TreeNode("Unknown"))
        End If

        Return node
    End Function

    ''' <summary>
    ''' Setzt die Größe des Arraytypen neu für den fall das
    ''' der referenze typ verändert wurde.
    ''' </summary>
    ''' <param name="sender">Der Absender der aufgerufen wurde.</param>
    ''' <param name="e">Keine Eventargumente.</param>
    ''' <remarks></remarks>
    Protected Overrides Sub MemorySizeOfReferencedTypeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.ReferencedType IsNot Nothing Then
            Me.MemorySize = ReferencedType.MemorySize * Me.Size
        Else
            ' With no referenced type, the array takes no memory.
            Me.MemorySize = 0
        End If
    End Sub

#End Region

#Region " ICloneable "

    ''' <summary>
    ''' Erzeugt einen neuen typ aud dem Type Node.
    ''' </summary>
    ''' <returns>Der neuen Node.</returns>
    ''' <remarks></remarks>
    Public Overrides Function Clone() As BxTypeNode
        Dim pointer As New BxArrayTypeNode
        pointer.SetFlags(Me.Flags)
        pointer.Name = Me.Name

        ' Fields are copied directly, bypassing the Size setter, so the copied MemorySize is
        ' kept as it is and not recomputed.
        pointer.m_memorySpace = Me.m_memorySpace
        pointer.MemoryOffset = Me.MemoryOffset
        pointer.m_SegmentID = Me.SegmentID
        pointer.m_memorySize = Me.m_memorySize
        pointer.m_size = Me.m_size

        If ReferencedType IsNot Nothing Then
            ' The element type is cloned rather than shared with the original.
            pointer.ReferencedType = ReferencedType.Clone()
            pointer.ReferencedType.Parent = pointer
        End If

        Return pointer
    End Function

#End Region

End Class
