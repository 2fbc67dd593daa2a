Option Strict On
Option Explicit On
Imports Bridalio.Compiler.Omf51.Nodes

''' <summary>
''' Hilfsstruktur für den <see cref="BxCallGraphAnalyser">callgraph analyser</see>
''' </summary>
Friend Class BxCallGraphTableRow
    Implements ICloneable

    Public HandledByCallGraphAnalyser As Boolean
    Public SegmentInfo As Omf51.Nodes.Omf51SegmentItem
    Public functionName As String
    ''' <summary>
    ''' Liste der Funktionen, die diese Funktion direkt aufruft
    ''' </summary>
    Public CallSet As New BxIntegerSet
    Public IndirectCallSet As New BxIntegerSet

    ''' <summary>
    ''' liste der Funktionen, die diese Funktion direkt Aufrufen
    ''' </summary>
    Public ParentCallSet As New BxIntegerSet
    Public IndirectParentCallSet As New BxIntegerSet

    Public DependencyFreeSet As New BxIntegerSet
    Public DATASegmentsOfFunction As New List(Of Omf51SegmentItem)
    Friend Table As BxCallGraphTable
    ''' <summary>
    ''' erster Datasegment
    ''' </summary>
    ''' <remarks>normalerweise sollte es da immer nur ein Segment geben</remarks>
    Public ReadOnly Property DataSegment() As Omf51SegmentItem
        Get
            Dim result As Omf51SegmentItem = Nothing
            ' Only the first matching data segment is returned. If there is none, the result
            ' is Nothing.
            If DATASegmentsOfFunction.Count > 0 Then result = DATASegmentsOfFunction(0)
            Return result
        End Get
    End Property

    Public ReadOnly Property Uncalled() As Boolean
        Get
            ' True for every row that was not reached from main, including every row when no
            ' main segment exists.
            Return ParentCallSet.Count = 0
        End Get
    End Property

    Private Shared Function IndexToString(ByVal index As Integer) As String
        ' Negative entries, such as the -1 parent of main, are shown as "---". So is an empty
        ' set.
        Return If(index >= 0, CStr(index), "---")
    End Function
    Friend Shared Function ListToString(ByVal list As BxIntegerSet) As String
        Dim result As String = String.Empty
        If list.Count > 0 Then
            result &= IndexToString(list(0))
            Dim i As Integer
            For i = 1 To list.Count - 1
                result &= ", " & IndexToString(list(i))
            Next
        Else
            result = "---"
        End If
        Return result
    End Function

    Public Function Clone() As Object Implements ICloneable.Clone
        Dim item As New BxCallGraphTableRow
        item.SegmentInfo = Me.SegmentInfo
        item.functionName = Me.functionName
        Dim i, ii As Integer
        item.CallSet.Clear()
        For Each i In Me.CallSet
            item.CallSet.Add(i)
        Next
        item.ParentCallSet.Clear()
        For Each ii In Me.ParentCallSet
            item.ParentCallSet.Add(ii)
        Next
        Return item
    End Function

    Public Function IsIndirectParent(ByVal tableIndex As Integer) As Boolean
        Return IsAncestor(tableIndex, New BxIntegerSet)
    End Function
    Private Function IsAncestor(ByVal tableIndex As Integer, ByVal visited As BxIntegerSet) As Boolean
        Dim i As Integer
        Dim result As Boolean
        Do Until result OrElse i >= ParentCallSet.Count
            If ParentCallSet(i) = tableIndex Then
                result = True
            ElseIf Table IsNot Nothing AndAlso ParentCallSet(i) >= 0 AndAlso Not visited.Contains(ParentCallSet(i)) Then
                visited.Add(ParentCallSet(i))
                result = Table(ParentCallSet(i)).IsAncestor(tableIndex, visited)
            End If
            i += 1
        Loop
        Return result
    End Function
    Private Sub CollectIndirectParents(ByVal list As BxIntegerSet)
        Dim i As Integer
        For Each i In Me.ParentCallSet
            ' The list check stops recursion on cycles, and indices below zero are not rows.
            If Not list.Contains(i) AndAlso i >= 0 Then
                list.Add(i)
                Me.Table(i).CollectIndirectParents(list)
            End If
        Next
    End Sub
    Public Sub SetupIndirectParentCallSet()
        CollectIndirectParents(Me.IndirectParentCallSet)
        ' Removing the direct parents leaves only the ancestors that are reached through at
        ' least one other function.
        Me.IndirectParentCallSet.Remove(Me.ParentCallSet)
        Me.IndirectParentCallSet.Sort()
    End Sub
    Private Sub CollectIndirectCalls(ByVal list As BxIntegerSet)
        Dim i As Integer
        For Each i In Me.CallSet
            If Not list.Contains(i) AndAlso i >= 0 Then
                list.Add(i)
                Me.Table(i).CollectIndirectCalls(list)
            End If
        Next
    End Sub

    Public Sub SetupIndirectCallList()
        CollectIndirectCalls(Me.IndirectCallSet)
        Me.IndirectCallSet.Remove(Me.CallSet)
        Me.IndirectCallSet.Sort()
    End Sub

    ''' <summary>
    ''' Example: main (0) calls 1 and 2, and 1 calls 3. For row 2, the used functions are
    ''' {0,1,2,3}. Removing parent 0 and itself leaves {1,3}, the functions that are neither
    ''' caller nor callee of 2.
    ''' </summary>
    Public Sub SetupDependencyFreeSet()
        Dim result As BxIntegerSet = Me.Table.UsedFuctionSet
        result.Remove(Me.IndirectParentCallSet)
        result.Remove(Me.IndirectCallSet)
        result.Remove(Me.CallSet)
        result.Remove(Me.ParentCallSet)
        ' Relies on the row being in Table. IndexOf searches by reference, linearly.
        result.Remove(Me.Table.IndexOf(Me))
        Me.DependencyFreeSet = result
    End Sub

End Class
