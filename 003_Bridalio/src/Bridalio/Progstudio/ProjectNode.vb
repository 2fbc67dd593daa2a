Imports System.IO

Namespace Bridalio.Progstudio

Public Class Projectnode
    Inherits ProjectPartNode

    Private _text As String

    ReadOnly Property ProjectFolderPath() As String
        Get
            Return Path.GetDirectoryName(Me.FileSystemPath)
        End Get
    End Property

    ''' <summary>
    ''' The plain name is kept in _text. The tree label is rebuilt only when the name changes, and
    ''' it also shows the system count.
    ''' </summary>
    Public Shadows Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal value As String)
            If _text <> value Then
                _text = value

                ' The singular word is used only when exactly one system exists.
                MyBase.Text = String.Format(Localizer.StringProvider.Strings.ProjectManager.Label, Localizer.StringProvider.Strings.Common.Project, _text, Me.Nodes.Count, IIf(Me.Nodes.Count = 1, Localizer.StringProvider.Strings.ProjectManager.System, Localizer.StringProvider.Strings.ProjectManager.Systems))
            End If
        End Set
    End Property

    Default Public Overloads Property Systems(ByVal index As Integer) As Systemnode
        Get
            ' TryCast gives Nothing for a child that is not a Systemnode. GetActiveSystem and
            ' GetAllFiles use the result directly, so every child must be a Systemnode.
            Return TryCast(Me.Nodes(index), Systemnode)
        End Get
        Set(ByVal value As Systemnode)
            Me.Nodes(index) = value
        End Set
    End Property

    ''' <summary>
    ''' A project cannot be cut; the setter ignores the value.
    ''' </summary>
    Public Overrides Property CutState() As Boolean
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public ReadOnly Property SystemCount() As Integer
        Get
            Return Me.Nodes.Count
        End Get
    End Property

    Public Sub New(ByVal name As String, ByVal systemName As String, ByVal path As String, ByVal cSystem As Boolean, aMicrocontroller As BxMcs51Chip)
        ImageKey = "open"
        SelectedImageKey = ImageKey
        StateImageKey = ImageKey
        Text = name
        Me.Name = name
        ' The system file goes in a subfolder named after the system, e.g. Proj\a.bpr with system
        ' S gives Proj\S\S.bsf.
        If systemName IsNot Nothing AndAlso systemName.Length > 0 Then
            Dim myFolder As String = System.IO.Path.GetDirectoryName(path)
            Dim myPath As String = System.IO.Path.Combine(myFolder, systemName)
            myPath = System.IO.Path.Combine(myPath, systemName)
            myPath = System.IO.Path.ChangeExtension(myPath, ".bsf")
            Dim mySystem As Systemnode = New Systemnode(cSystem, systemName, myPath, aMicrocontroller, True)
            Me.Nodes.Add(mySystem)
            ' Only a system created here is activated at once; a project built without one has no
            ' active system.
            Me.Systems(0).Active = True
        End If
        Locked = True
        FileSystemPath = path
        RefreshProjectLabel()
    End Sub

    Public Overrides Sub RefreshProjectLabel()
        MyBase.Text = String.Format(Localizer.StringProvider.Strings.ProjectManager.Label, Localizer.StringProvider.Strings.Common.Project, _text, Me.Nodes.Count, IIf(Me.Nodes.Count = 1, Localizer.StringProvider.Strings.ProjectManager.System, Localizer.StringProvider.Strings.ProjectManager.Systems))
        MyBase.RefreshProjectLabel()
    End Sub

    Public ReadOnly Property SystemNames() As String()
        Get
            Dim lst As New List(Of String)()
            For Each node As TreeNode In Me.Nodes
                lst.Add(node.Text)
            Next

            Return lst.ToArray()
        End Get
    End Property

    Public Sub AddNewSystem()
        Dim name As String = Bridalio.Shared.BxStringUtility.GetNextFreeName(SystemNames, Localizer.StringProvider.Strings.ProjectManager.NewSystem)
        Dim path As String = CStr(GetSystemPath(name))
        Dim node As Systemnode = New Systemnode(True, name, path, BxMcs51ChipManufacturerList.GetInstance.Default8052, False)

        Me.Nodes.Add(node)
        RefreshProjectLabel()
        node.EnsureVisible()
        node.ExpandAll()
        ' A new system becomes active only if none is, so an existing choice is kept.
        If GetActiveSystem() Is Nothing Then
            node.Active = True
        End If
        ' The multi-selection is cleared first so that only the new node stays selected.
        Treeview.SelectedNodes.Clear()
        Treeview.SelectedNode = node
    End Sub

    Public Sub AddSystem(ByVal value As Systemnode)
        Me.Nodes.Add(value)
        RefreshProjectLabel()
        If GetActiveSystem Is Nothing Then value.Active = True
    End Sub

    ''' <summary>
    ''' This uses the same layout as the constructor. With no As clause it returns Object, so
    ''' callers convert with CStr.
    ''' </summary>
    Public Function GetSystemPath(ByVal systemName As String)
        Dim myFolder As String = System.IO.Path.GetDirectoryName(FileSystemPath)
        Dim myPath As String = System.IO.Path.Combine(myFolder, systemName)
        myPath = System.IO.Path.Combine(myPath, systemName)
        myPath = System.IO.Path.ChangeExtension(myPath, ".bsf")
        Return myPath
    End Function


    ''' <summary>
    ''' The first active system wins; the result is Nothing for an empty project or when none is
    ''' active.
    ''' </summary>
    Public Function GetActiveSystem() As Systemnode
        For i As Integer = 0 To Me.Nodes.Count - 1
            If Systems(i).Active Then
                Return Systems(i)
            End If
        Next
        Return Nothing
    End Function

    Public Function GetAllFiles() As String()
        Dim myRelated As New List(Of String)()
        For i As Integer = 0 To Me.Nodes.Count - 1
            myRelated.AddRange(Systems(i).GetAllFiles())
        Next i

        Return myRelated.ToArray()
    End Function

    Public Overrides Function PreParseText() As String
        Return Name
    End Function

    Public Overrides Function TryPostParseText(ByVal text As String) As Boolean
        If IsNameValid(text) Then
            Dim oldName As String = Name
            Dim oldText As String = Me.Text
            Name = text
            Me.Text = text

            If IO.File.Exists(Me.FileSystemPath) Then
                Dim myFolder As String = System.IO.Path.GetDirectoryName(Me.FileSystemPath)
                If myFolder IsNot Nothing Then
                    Dim newPath As String = Path.Combine(myFolder, Name)
                    ' The extension is appended, not changed, so a name with dots keeps them all.
                    newPath &= ".bpr"
                    ' Name and Text are already updated before the move; if no project file
                    ' exists, only the names change.
                    Try
                        IO.File.Move(Me.FileSystemPath, newPath)
                    Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                        Name = oldName
                        Me.Text = oldText
                        Return False
                    End Try
                    Me.FileSystemPath = newPath
                End If
            End If
            Return True
        End If

        Return False
    End Function

End Class

End Namespace
