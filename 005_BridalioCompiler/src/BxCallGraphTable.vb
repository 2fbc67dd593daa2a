Option Strict On
Option Explicit On

''' <summary>
''' Hilfsstruktur für den <see cref="BxCallGraphAnalyser">callgraph analyser</see>
''' </summary>
Friend Class BxCallGraphTable
    Inherits Collections.ObjectModel.Collection(Of BxCallGraphTableRow)
    Implements ICloneable
    Private mStringComparer As StringComparison = StringComparison.InvariantCultureIgnoreCase

    ''' <summary>
    ''' Groß-/Kleinschreibung beachten
    ''' </summary>
    Public Property StringComparer() As StringComparison
        Get
            Return mStringComparer
        End Get
        Set(ByVal value As StringComparison)
            mStringComparer = value
        End Set
    End Property

    Public Function Clone() As Object Implements ICloneable.Clone
        ' The clone copies only the name, the shared SegmentInfo reference, CallSet and
        ' ParentCallSet. Its indirect sets and dependency-free sets are empty, and its
        ' comparer is back to ignoring case.
        Dim tbl As New BxCallGraphTable
        Dim item As BxCallGraphTableRow
        For Each item In Items
            tbl.Add(CType(item.Clone, BxCallGraphTableRow))
        Next
        Return tbl
    End Function
    ''' <summary>
    ''' Returns every matching index, or an empty array if none match. More than one index means
    ''' the name is ambiguous.
    ''' </summary>
    Public Function GetFunctionIndiciesByName(ByVal functionName As String) As Integer()
        Dim result As List(Of Integer) = New List(Of Integer)
        Dim i As Integer

        For i = 0 To Items.Count - 1
            If Me(i).functionName.Equals(functionName, mStringComparer) Then
                result.Add(i)
            End If

        Next
        Return result.ToArray
    End Function

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As BxCallGraphTableRow)
        MyBase.InsertItem(index, item)
        ' Rows resolve indices through this back-reference during recursion, so every add or
        ' replace has to set it.
        item.Table = Me
    End Sub
    Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As BxCallGraphTableRow)
        MyBase.SetItem(index, item)
        item.Table = Me
    End Sub
    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        ' Detach before removing, so the row no longer points at a table that does not hold
        ' it.
        Me(index).Table = Nothing
        MyBase.RemoveItem(index)
    End Sub
    Protected Overrides Sub ClearItems()
        Dim item As BxCallGraphTableRow
        For Each item In Me
            item.Table = Nothing
        Next
        MyBase.ClearItems()
    End Sub

    ''' <summary>
    ''' Used and unused functions together cover every index. Main counts as used through its -1
    ''' parent.
    ''' </summary>
    Public ReadOnly Property UsedFuctionSet() As BxIntegerSet
        Get
            Dim result As New BxIntegerSet
            Dim x As Integer
            For x = 0 To Count - 1
                If Not Me.Item(x).Uncalled Then result.Add(x)
            Next
            Return result
        End Get
    End Property

    Public ReadOnly Property UnusedFuctionSet() As BxIntegerSet
        Get
            Dim result As New BxIntegerSet
            Dim x As Integer
            For x = 0 To Count - 1
                If Me.Item(x).Uncalled Then result.Add(x)
            Next
            Return result
        End Get
    End Property
    ''' <summary>
    ''' listet alle funktionen auf, die im RAM nicht dauerhaft einem Register zugewiesen sein können.
    ''' </summary>
    Friend ReadOnly Property NotOverlayableFunctions() As Generic.List(Of BxCallGraphTableRow)
        Get
            Dim result As New Generic.List(Of BxCallGraphTableRow)
            Dim item As BxCallGraphTableRow
            For Each item In Me
                ' A used function with an empty dependency-free set has every other used
                ' function as a caller or callee, so it has nobody to share RAM with.
                If Not item.Uncalled AndAlso item.DependencyFreeSet.Count = 0 Then result.Add(item)
            Next
            Return result
        End Get
    End Property
    ''' <summary>
    ''' liste all diejenigen Funktionen auf, die im RAM Überlagerbar sind
    ''' </summary>
    Friend ReadOnly Property OverlayableFunctions() As Generic.List(Of BxCallGraphTableRow)
        Get
            Dim result As New Generic.List(Of BxCallGraphTableRow)
            Dim item As BxCallGraphTableRow
            For Each item In Me
                If Not item.Uncalled AndAlso item.DependencyFreeSet.Count > 0 Then result.Add(item)
            Next
            Return result
        End Get
    End Property

End Class
