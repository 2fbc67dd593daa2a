Imports Bridalio.Windows.Forms

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Marks of the depth-first search over the project tree: White is not yet visited, Gray is
    ''' on the current path and Black is finished.
    ''' </summary>
    Public Enum TreeSearchState
        White = 0
        Gray = 1
        Black = 2
    End Enum

    ''' <summary>
    ''' Positions of the file images in the project manager's image list (see
    ''' BxProjectmanager.GetImageIndex). The project, system, folder and setting nodes use the
    ''' image keys instead.
    ''' </summary>
    Public Enum NodeImageIndex
        Unknown = 0
        Text = 1
        Binary = 2
        HexFile = 3
        Listing = 4
        Map = 5
        Document = 6
        Richtext = 7
        Image = 8
        Library = 9
        ObjectFile = 10
        Header = 11
        Locked = 12
        Project = 13
        Symbols = 14
        Dump = 15
        Xml = 16
        Html = 17
        Pdf = 18
        Batch = 19
        Include = 20
        Assembler = 21
        Preprocessed = 22
        Linker = 23
        CSource = 24
    End Enum

    ''' <summary>
    ''' Node of the project tree. It carries the lock and read-only flags, takes part in label
    ''' editing (PreParseText gives the text to edit, TryPostParseText takes the edited text) and
    ''' finds its project manager, tree and system.
    ''' </summary>
    Public Class BaseNode
        Inherits BxDragDropTreeNode

        Private _locked As Boolean
        Private _readonly As Boolean
        Private _cutState As Boolean
        Private _treeSearchState As TreeSearchState

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' A locked node can be neither dragged, renamed nor deleted.
        ''' </summary>
        Public Property Locked As Boolean
            Get
                Return _locked
            End Get
            Set(ByVal value As Boolean)
                _locked = value
            End Set
        End Property

        ''' <summary>
        ''' A read-only node takes no label edit.
        ''' </summary>
        Public Property [Readonly] As Boolean
            Get
                Return _readonly
            End Get
            Set(ByVal value As Boolean)
                _readonly = value
            End Set
        End Property

        ''' <summary>
        ''' True while the node waits in the clipboard of a cut; it is then drawn grey.
        ''' </summary>
        Public Overridable Property CutState As Boolean
            Get
                Return _cutState
            End Get
            Set(ByVal value As Boolean)
                If _cutState <> value Then
                    _cutState = value
                    If value Then
                        Me.ForeColor = System.Drawing.SystemColors.GrayText
                    Else
                        Me.ForeColor = System.Drawing.Color.Empty
                    End If
                End If
            End Set
        End Property

        Public Property TreeSearchState As TreeSearchState
            Get
                Return _treeSearchState
            End Get
            Set(ByVal value As TreeSearchState)
                _treeSearchState = value
            End Set
        End Property

        ''' <summary>
        ''' The project tree holding this node, or Nothing while it is detached.
        ''' </summary>
        Public ReadOnly Property Treeview As BxPrjTreeView
            Get
                Return TryCast(MyBase.TreeView, BxPrjTreeView)
            End Get
        End Property

        ''' <summary>
        ''' The project manager whose tree holds this node, or Nothing.
        ''' </summary>
        Public Function GetProjectmanager() As BxProjectmanager
            Dim tree As TreeView = MyBase.TreeView
            Dim ctrl As Control = tree
            While ctrl IsNot Nothing
                If TypeOf ctrl Is BxProjectmanager Then Return DirectCast(ctrl, BxProjectmanager)
                ctrl = ctrl.Parent
            End While
            Return Nothing
        End Function

        ''' <summary>
        ''' The system this node belongs to (itself for a system node), or Nothing.
        ''' </summary>
        Public Function GetSystemNode() As Systemnode
            Dim node As TreeNode = Me
            While node IsNot Nothing
                If TypeOf node Is Systemnode Then Return DirectCast(node, Systemnode)
                node = node.Parent
            End While
            Return Nothing
        End Function

        ''' <summary>
        ''' The text offered for editing the label.
        ''' </summary>
        Public Overridable Function PreParseText() As String
            Return Me.Text
        End Function

        ''' <summary>
        ''' Takes the edited label; True when the node accepted it.
        ''' </summary>
        Public Overridable Function TryPostParseText(ByVal text As String) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Sets the labels again (after a change of the interface language); the children follow.
        ''' </summary>
        Public Overridable Sub RefreshProjectLabel()
            For Each child As TreeNode In Me.Nodes
                Dim node As BaseNode = TryCast(child, BaseNode)
                If node IsNot Nothing Then node.RefreshProjectLabel()
            Next
        End Sub

        ''' <summary>
        ''' True when the node still matches the disk.
        ''' </summary>
        Public Overridable Function IsFileSystemSynchronisationValid() As Boolean
            Return True
        End Function

    End Class

    ''' <summary>
    ''' Node standing for a file or folder on disk.
    ''' </summary>
    Public Class BaseFileSystemNode
        Inherits BaseNode

        Private _fileSystemPath As String
        Private _isFolder As Boolean
        Private _isNonProjectFile As Boolean

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overridable Property FileSystemPath As String
            Get
                Return _fileSystemPath
            End Get
            Set(ByVal value As String)
                _fileSystemPath = value
            End Set
        End Property

        Public Property IsFolder As Boolean
            Get
                Return _isFolder
            End Get
            Set(ByVal value As Boolean)
                _isFolder = value
            End Set
        End Property

        ''' <summary>
        ''' True for a file or folder shown only by "show all files"; such nodes are not saved with
        ''' the system.
        ''' </summary>
        Public Property IsNonProjectFile As Boolean
            Get
                Return _isNonProjectFile
            End Get
            Set(ByVal value As Boolean)
                If _isNonProjectFile <> value Then
                    _isNonProjectFile = value
                    OnIsNonProjectItemChanged(EventArgs.Empty)
                End If
            End Set
        End Property

        Protected Overridable Sub OnIsNonProjectItemChanged(ByVal e As EventArgs)
        End Sub

        ''' <summary>
        ''' The folder holding this node, or Nothing.
        ''' </summary>
        Public ReadOnly Property ParentFolderNode As Foldernode
            Get
                Return TryCast(Me.Parent, Foldernode)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Setting node holding a whole number, shown and edited as its label.
    ''' </summary>
    Public Class BaseNodeValue
        Inherits BaseNode

        Private _value As Integer

        Public Event ValueChanged As EventHandler

        Public Sub New()
            MyBase.New()
            Me.Locked = True
        End Sub

        Public Property Value As Integer
            Get
                Return _value
            End Get
            Set(ByVal value As Integer)
                _value = value
                OnValueChanged(EventArgs.Empty)
            End Set
        End Property

        Protected Overridable Sub OnValueChanged(ByVal e As EventArgs)
            RaiseEvent ValueChanged(Me, e)
        End Sub

        ''' <summary>
        ''' Reads a number written decimal, hexadecimal (0x.., ..h, $..) or binary (..b); -1 when the
        ''' text is no number.
        ''' </summary>
        Protected Shared Function GetInteger(ByVal text As String) As Integer
            If text Is Nothing Then Return -1
            Dim t As String = text.Trim().Replace(".", "").Replace(" ", "")
            If t.Length = 0 Then Return -1
            Dim result As Long
            Try
                If t.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then
                    result = Convert.ToInt64(t.Substring(2), 16)
                ElseIf t.StartsWith("$") Then
                    result = Convert.ToInt64(t.Substring(1), 16)
                ElseIf t.EndsWith("h", StringComparison.OrdinalIgnoreCase) Then
                    result = Convert.ToInt64(t.Substring(0, t.Length - 1), 16)
                ElseIf t.EndsWith("b", StringComparison.OrdinalIgnoreCase) AndAlso t.Substring(0, t.Length - 1).Trim("0"c, "1"c).Length = 0 Then
                    result = Convert.ToInt64(t.Substring(0, t.Length - 1), 2)
                ElseIf Not Long.TryParse(t, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, result) Then
                    Return -1
                End If
            Catch ex As FormatException
                Return -1
            Catch ex As OverflowException
                Return -1
            Catch ex As ArgumentException
                Return -1
            End Try
            If result < 0 OrElse result > Integer.MaxValue Then Return -1
            Return CInt(result)
        End Function

        Public Overrides Function PreParseText() As String
            Return Value.ToString()
        End Function

        Public Overrides Function TryPostParseText(ByVal text As String) As Boolean
            Dim num As Integer = GetInteger(text)
            If num = -1 Then Return False
            Value = num
            Return True
        End Function

    End Class

    ''' <summary>
    ''' Setting node holding a number with a fraction, shown and edited as its label.
    ''' </summary>
    Public Class BaseNodeValueDouble
        Inherits BaseNode

        Private _value As Double

        Public Event ValueChanged As EventHandler

        Public Sub New()
            MyBase.New()
            Me.Locked = True
        End Sub

        Public Property Value As Double
            Get
                Return _value
            End Get
            Set(ByVal value As Double)
                _value = value
                OnValueChanged(EventArgs.Empty)
            End Set
        End Property

        Protected Overridable Sub OnValueChanged(ByVal e As EventArgs)
            RaiseEvent ValueChanged(Me, e)
        End Sub

        Public Overrides Function PreParseText() As String
            Return Value.ToString()
        End Function

        ''' <summary>
        ''' Accepts a positive number in the current or the invariant culture.
        ''' </summary>
        Public Overrides Function TryPostParseText(ByVal text As String) As Boolean
            If text Is Nothing Then Return False
            Dim t As String = text.Trim()
            Dim unit As Integer = t.IndexOf("MHz", StringComparison.OrdinalIgnoreCase)
            If unit >= 0 Then t = t.Substring(0, unit).Trim()
            Dim num As Double
            If Double.TryParse(t, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, num) OrElse
               Double.TryParse(t, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, num) Then
                If num > 0 Then
                    Value = num
                    Return True
                End If
            End If
            Return False
        End Function

    End Class

End Namespace
