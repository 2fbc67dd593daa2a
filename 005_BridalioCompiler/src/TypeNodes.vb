Imports Bridalio.Compiler.Omf51

''' <summary>
''' Repräsentiert einen Funktionstypen.
''' Ein Funktionstyp besteht aus einem Rückgabetyp und null oder mehr Typen von Argumenten.
''' In jedem Ausdruck, in dem der Name eines Funktionstyp verwendet wird, wird dieser zu einem Funktionszeiger konvertiert.
''' </summary>
Public Class BxFunctionTypeNode
    Inherits BxPointerTypeNode

    Public Property Parameter As New BxFunctionParameterList

    Public Sub New()
        ' The base constructor has already set the pointer flags. A function type starts
        ' without GlobalRegister and then gains Function.
        SetFlags(Flags And Not BxTypeNodeID.GlobalRegister)
        SetFlags(Flags Or BxTypeNodeID.Function)
        ' Function types live in code memory. No referenced type exists yet, so nothing is
        ' propagated at this point.
        MemorySpace = BxOmf51MemorySpace.code
    End Sub

    Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
        Dim node As New System.Windows.Forms.TreeNode("Funktion")
        If Not String.IsNullOrEmpty(Me.Name) Then node.Text = Me.Name + " " + node.Text

        node.ImageKey = "Function"
        node.SelectedImageKey = "Function"

        Dim referencedTreeNode As System.Windows.Forms.TreeNode
        If Me.ReferencedType IsNot Nothing Then
            referencedTreeNode = Me.ReferencedType.ToTreeNode()
        Else
            referencedTreeNode = New System.Windows.Forms.TreeNode("(unbekannt)")
        End If
        ' The underline marks the return type, the first child node, so it stands apart from
        ' the parameter nodes that follow.
        referencedTreeNode.NodeFont = New System.Drawing.Font(System.Drawing.SystemFonts.DialogFont, System.Drawing.FontStyle.Underline)

        node.Nodes.Add(referencedTreeNode)

        ' Parameters are numbered from 1 in their list order.
        Dim i As Integer = 0
        For Each Argument As BxFunctionParameter In Me.Parameter
            Dim TextForArgumentNode As String
            i += 1
            If Argument.Declaration Is Nothing Then
                TextForArgumentNode = "[Arg" + CStr(i) + "]"
            Else
                TextForArgumentNode = "Argument " + CStr(i) + ": " + Argument.Declaration.Name
            End If
            Dim argumentNode As System.Windows.Forms.TreeNode = Argument.Typ.ToTreeNode()
            argumentNode.Text = TextForArgumentNode + " - " + argumentNode.Text
            node.Nodes.Add(argumentNode)
        Next
        Return node
    End Function

    Public Overrides Function Clone() As BxTypeNode
        Dim newType As New BxFunctionTypeNode()
        ' This replaces the flags set by the constructor, so the clone carries exactly the
        ' source's flags, including any added after construction.
        newType.SetFlags(Me.Flags)
        newType.Name = Name

        ' The field is written directly, so OnMemorySpaceChanged does not run while cloning,
        ' and cloned children keep their own memory spaces.
        newType.m_memorySpace = Me.m_memorySpace
        newType.MemoryOffset = Me.MemoryOffset

        newType.m_SegmentID = Me.SegmentID
        newType.m_memorySize = Me.m_memorySize

        If Me.ReferencedType IsNot Nothing Then
            newType.ReferencedType = Me.ReferencedType.Clone()
            newType.ReferencedType.Parent = newType
        End If

        For Each fp In Me.Parameter
            ' Only the parameter types are deep-copied. The declarations are shared between
            ' the original and the clone.
            newType.Parameter.Add(fp.Declaration, fp.Typ.Clone)
        Next

        Return newType
    End Function
End Class


Public Class BxPointerTypeNode
    Inherits BxTypeNode

    Private m_referencedType As BxTypeNode

#Region " Public Eigenschaften "

    Public Property ReferencedType() As BxTypeNode
        Get
            Return m_referencedType
        End Get
        Set(ByVal value As BxTypeNode)
            Me.m_referencedType = value
            If value IsNot Nothing Then
                value.Parent = Me
                ' Size changes of the referenced type are forwarded to
                ' MemorySizeOfReferencedTypeChanged.
                AddHandler value.MemorySizeChanged, AddressOf MemorySizeOfReferencedTypeChanged
                ' This runs once right away so a subclass sees the size of a newly assigned
                ' type without waiting for a change event.
                MemorySizeOfReferencedTypeChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Initialisiert einen neu erstellten Pointertyp.
    ''' </summary>
    Public Sub New()
        SetFlags(Flags Or BxTypeNodeID.Pointer Or BxTypeNodeID.Scalar Or BxTypeNodeID.Derived)
    End Sub

#Region " Public Funktionen "

    ''' <summary>
    ''' Wandelt diesen Typenbaum in ein TreeNode-Objekt um.
    ''' </summary>
    ''' <returns>Das erstellte TreeNode-Objekt.</returns>
    Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
        Dim n As New System.Windows.Forms.TreeNode("Pointer")
        n.ImageKey = "Pointer"
        n.SelectedImageKey = "Pointer"
        If Me.Name IsNot Nothing Then
            n.Text = Me.Name + " " + n.Text
        End If
        If Me.ReferencedType IsNot Nothing Then
            n.Nodes.Add(Me.ReferencedType.ToTreeNode)
        Else
            n.Nodes.Add(New System.Windows.Forms.TreeNode("(unbekannt)"))
        End If
        Return n
    End Function

#End Region


    ''' <summary>
    ''' This is a hook for subclasses and does nothing by default.
    ''' </summary>
    Protected Overridable Sub MemorySizeOfReferencedTypeChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Protected Overrides Sub OnMemorySpaceChanged(ByVal e As EventArgs)
        MyBase.OnMemorySpaceChanged(e)
        If ReferencedType IsNot Nothing Then
            ' The pointed-to type always follows the pointer's memory space. A type assigned
            ' later is not adjusted until the space changes again.
            ReferencedType.MemorySpace = MemorySpace
        End If
    End Sub


    Public Overrides Function Clone() As BxTypeNode
        Dim newType As New BxPointerTypeNode()
        newType.SetFlags(Me.Flags)
        newType.Name = Name

        newType.m_memorySpace = Me.m_memorySpace
        newType.MemoryOffset = Me.MemoryOffset

        newType.m_SegmentID = Me.SegmentID
        newType.m_memorySize = Me.m_memorySize

        If Me.ReferencedType IsNot Nothing Then
            newType.ReferencedType = Me.ReferencedType.Clone()
            newType.ReferencedType.Parent = newType
        End If

        Return newType
    End Function
End Class


Public Class BxStructUnionTypeNode
    Inherits BxTypeNode

    Public Elements As New System.Collections.ObjectModel.Collection(Of System.Collections.Generic.KeyValuePair(Of String, BxTypeNode))
    Private m_kind As StructType


    Public Sub New(ByVal kind As StructType)
        ' Any other kind sets neither flag, but still gets Aggregate and Derived below.
        If kind = StructType.Structure Then
            SetFlags(Flags Or BxTypeNodeID.Structure)
        ElseIf kind = StructType.Union Then
            SetFlags(Flags Or BxTypeNodeID.Union)
        End If

        SetFlags(Flags Or BxTypeNodeID.Aggregate Or BxTypeNodeID.Derived)

        Me.m_kind = kind
    End Sub


    Public Overrides Function ToTreeNode() As System.Windows.Forms.TreeNode
        Dim node As New System.Windows.Forms.TreeNode("Struktur", 7, 7)
        ' A union replaces the structure text and image. The name is prefixed afterwards for
        ' both.
        If (Flags And BxTypeNodeID.Union) = BxTypeNodeID.Union Then
            node.Text = "Union"
            node.SelectedImageIndex = 8
            node.ImageIndex = 8
        End If

        If Not String.IsNullOrEmpty(Me.Name) Then node.Text = Me.Name + " " + node.Text

        For Each element In Me.Elements
            Dim elementNode As System.Windows.Forms.TreeNode = element.Value.ToTreeNode()
            If Not String.IsNullOrEmpty(element.Key) Then
                elementNode.Text = element.Key + ": " + elementNode.Text
            End If
            node.Nodes.Add(elementNode)
        Next

        Return node
    End Function

    Protected Overrides Sub OnMemorySpaceChanged(ByVal e As EventArgs)
        MyBase.OnMemorySpaceChanged(e)
        ' Every member takes the aggregate's memory space.
        For Each element In Me.Elements
            element.Value.MemorySpace = MemorySpace
        Next
    End Sub


    Public Overrides Function Clone() As BxTypeNode
        Dim newType As New BxStructUnionTypeNode(m_kind)
        newType.SetFlags(Me.Flags)
        newType.Name = Name

        newType.m_memorySpace = Me.m_memorySpace
        newType.MemoryOffset = Me.MemoryOffset

        newType.m_SegmentID = Me.SegmentID
        newType.m_memorySize = Me.m_memorySize

        For Each de In Me.Elements
            ' Member names are kept and each member type is deep-copied, so the clone shares
            ' no member types with the source.
            newType.Elements.Add(New KeyValuePair(Of String, BxTypeNode)(de.Key, de.Value.Clone()))
        Next

        Return newType
    End Function
End Class
