Option Strict On
Option Explicit On
Option Infer On
Imports Bridalio.Compiler.Omf51
Imports Bridalio.Compiler.Omf51.Nodes

''' <summary>
''' Analysiert die Funktionsaufrufbedingungen zur Minimierung des spezialfunktionssatzes
''' </summary>
Friend Class BxCallGraphAnalyser
    Private mSegments As BxLinkSegmentTable
    Private mCallGraphTable As BxCallGraphTable
    Private mCaseSensitive As Boolean = False
    Public Sub New(ByVal segments As BxLinkSegmentTable)
        ' Only code segments are read from the segment table, and a row is built only for each
        ' non-empty entry.
        If segments Is Nothing Then Throw New ArgumentNullException("table")
        mCallGraphTable = New BxCallGraphTable()
        mSegments = segments
    End Sub
    <System.ComponentModel.DefaultValue(False)>
    Public Property CaseSensitive As Boolean
        Get
            Return mCaseSensitive
        End Get
        Set(value As Boolean)
            ' The table starts case-insensitive, matching the False default here, so the
            ' comparer only has to change when the value changes.
            If value <> mCaseSensitive Then
                mCaseSensitive = value
                If value Then
                    mCallGraphTable.StringComparer = StringComparison.InvariantCulture
                Else
                    mCallGraphTable.StringComparer = StringComparison.InvariantCultureIgnoreCase
                End If

            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns the table indices of the functions that this row's code segment references
    ''' through absolute fixups on extern symbols. Names that are unknown or ambiguous are
    ''' reported as errors and left out of the result.
    ''' </summary>
    Private Shared Function GetCalls(ByVal table As BxCallGraphTable, ByVal row As BxCallGraphTableRow) As Integer()
        Dim result As New List(Of Integer)
        Dim fixup As Omf51Fixup = row.SegmentInfo.GetFixup
        Dim parentModule As Omf51Module = row.SegmentInfo.DefinitionsRecord.Modul
        If fixup Is Nothing Then Return result.ToArray
        For Each item In fixup
            If item.ReferenceType = Omf51ReferenceType.Absolute Then
                Select Case item.BlockID
                    Case Omf51BlockID.ExternSymbol
                        Dim externSymbol As Omf51ExternSymbolItem = Nothing
                        Dim idx As Integer = parentModule.ExternSymbols.IndexOfID(item.ID)
                        If idx >= 0 Then externSymbol = parentModule.ExternSymbols(idx)
                        If externSymbol Is Nothing Then
                            BxLinker.Instance.Errors.Add("unknown extern symbol-ID " & CStr(item.ID), Nothing, BxErrorType.Error)
                        Else
                            ' Extern variables are data references, not calls, so they do not
                            ' form an edge in the graph.
                            If externSymbol.IS_VARIABLE Then Continue For
                            Dim indicies() As Integer = table.GetFunctionIndiciesByName(externSymbol.Name)
                            If indicies.Length = 0 Then
                                BxLinker.AddError("application refers to nonexisting function {0} (calling function is {1})", externSymbol.Name, parentModule.Name)
                            ElseIf indicies.Length = 1 Then
                                result.Add(indicies(0))
                            Else
                                BxLinker.AddError("Ambigous call of function {0}", externSymbol.Name)
                            End If
                        End If
                    ' Segment-base fixups do not refer to another function and are ignored.
                    Case Omf51BlockID.CurrentSegmentBase, Omf51BlockID.NamedSegmentBase
                    Case Else
                        BxLinker.Instance.Errors.Add(BxErrorID.UnresolvedExternalReference)
                End Select
            End If
        Next
        Return result.ToArray
    End Function
    Private Sub Analyse(ByVal index As Integer, ByVal calledBy As Integer)
        Dim current As BxCallGraphTableRow = mCallGraphTable(index)
        ' Each caller is recorded only once per row. Main gets -1, which keeps it from
        ' counting as uncalled while adding no real parent index.
        If current.ParentCallSet.Contains(calledBy) Then Return
        current.ParentCallSet.Add(calledBy)
        If current.IsIndirectParent(index) Then Return
        If Not current.HandledByCallGraphAnalyser Then
            current.CallSet.Add(GetCalls(mCallGraphTable, current))
            ' The flag is set before recursing, so a cycle that leads back here only records
            ' the parent and then stops.
            current.HandledByCallGraphAnalyser = True
            Dim item As Integer
            For Each item In current.CallSet
                Analyse(item, index)
            Next
        End If
    End Sub
    Private Sub SetupParentCallSet()
        Dim hasMainSegment As Boolean
        Dim index As Integer = 0
        'unclear, ob es mehere main-module geben kann
        'vorgehen: mfirst
        Do Until hasMainSegment OrElse index >= mCallGraphTable.Count
            ' Only the first main segment is used as the root. If there is none, nothing is
            ' analysed and every row stays uncalled.
            If mCallGraphTable(index).SegmentInfo.IsMainSegment Then hasMainSegment = True Else index += 1
        Loop
        If hasMainSegment Then
            Analyse(index, -1)
        End If
    End Sub
    Private Sub SetupCallGraphTable()
        For Each segment As Omf51SegmentItem In mSegments(Omf51SegmentMemoryType.Code)
            If segment IsNot Nothing Then
                Dim CodeSegmentName As String
                If segment.IsPrefixed Then
                    ' Example: for "PR_FOO_MOD", the first "_" at or after position 1 is at 2,
                    ' so firstSeparator is 3. The next "_" is at 6, which gives "FOO". A
                    ' prefixed name needs a second "_" after the first one, otherwise
                    ' Substring gets a negative length and throws.
                    Dim firstSeparator As Integer = segment.Name.IndexOf("_", 1) + 1
                    Dim secondSeparator As Integer = segment.Name.IndexOf("_", firstSeparator + 1)
                    CodeSegmentName = segment.Name.Substring(firstSeparator, secondSeparator - firstSeparator)
                Else
                    CodeSegmentName = segment.Name
                End If

                Dim row As New BxCallGraphTableRow
                For Each item In mSegments(Omf51SegmentMemoryType.Data)

                    ' Data segments are matched by name suffix, case-sensitively, whatever
                    ' CaseSensitive says.
                    If item.Name.EndsWith(CodeSegmentName) AndAlso Not EndsWithLongerFunctionName(item.Name, CodeSegmentName) Then row.DATASegmentsOfFunction.Add(item)
                Next
                row.SegmentInfo = segment
                row.functionName = CodeSegmentName
                mCallGraphTable.Add(row)
            End If
        Next

    End Sub

    ''' <summary>
    ''' True if the data segment name also ends with a longer code segment function name,
    ''' which then owns that data segment instead.
    ''' </summary>
    Private Function EndsWithLongerFunctionName(ByVal dataName As String, ByVal functionName As String) As Boolean
        For Each other As Omf51SegmentItem In mSegments(Omf51SegmentMemoryType.Code)
            If other Is Nothing Then Continue For
            Dim otherName As String = other.Name
            If other.IsPrefixed Then
                Dim firstSeparator As Integer = other.Name.IndexOf("_", 1) + 1
                otherName = other.Name.Substring(firstSeparator, other.Name.IndexOf("_", firstSeparator + 1) - firstSeparator)
            End If
            If otherName.Length > functionName.Length AndAlso dataName.EndsWith(otherName) Then Return True
        Next
        Return False
    End Function

    Public Function DoAnalyse() As BxCallGraphTable
        ' Clearing detaches the old rows from the table, so rows from an earlier run no longer
        ' resolve indices through it.
        mCallGraphTable.Clear()
        SetupCallGraphTable()
        ' Parent sets must be complete before the loop, because UsedFuctionSet and every
        ' indirect set are derived from them.
        SetupParentCallSet()
        For Each info In mCallGraphTable
            info.SetupIndirectParentCallSet()
            info.SetupIndirectCallList()
            ' Must run after the two indirect sets of this row are built, since it removes
            ' them from the used functions.
            info.SetupDependencyFreeSet()
        Next
        Return mCallGraphTable
    End Function
End Class
