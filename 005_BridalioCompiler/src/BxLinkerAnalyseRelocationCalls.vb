#Region "imports"
Imports Bridalio.Compiler.Omf51.Nodes
Imports Bridalio.Compiler.Omf51
#End Region
Partial Class BxLinker

#Region "MoveSegment to Source Module"

    ''' <summary>
    ''' Maps each segment ID in the output module to the input segment it was copied from.
    ''' </summary>
    Private m_dictModulMapping As New Collections.Generic.Dictionary(Of Integer, Omf51.Nodes.Omf51SegmentItem)

#Region "Dissolve Source Module"
    Private Sub MoveSegment2Source(ByVal segment As Omf51.Nodes.Omf51SegmentItem)
        'Create a Copy and add tha to the new packet
        Dim cpySegment As Omf51.Nodes.Omf51SegmentItem = segment.Clone
        cpySegment.ID = m_modul.Segments.GetFreeSegmentID
        m_dictModulMapping.Add(cpySegment.ID, segment)

        m_modul.Segments.Add(cpySegment)

        'Create a new scoped node, put all the data and add to module node
        Dim content As Omf51.Nodes.Omf51Content = segment.GetContent

        ' A segment without content is still added, but gets no scope node.
        If (content Is Nothing) Then Exit Sub

        Dim scopeNode As New Omf51.Nodes.Omf51Scope
        scopeNode.Name = segment.Name
        scopeNode.Typ = Omf51.Omf51ScopeType.class

        Dim cpyContent As Omf51.Nodes.Omf51Content = content.Clone
        ' Points the copied content at the copy's new ID, not the input ID.
        cpyContent.ForeignID = cpySegment.ID
        scopeNode.SubNodes.Add(cpyContent)

        Dim sourceLookupTable As Omf51.Nodes.BxOmf51CodeLookup = content.GetCodeLookupTable
        If (Not sourceLookupTable Is Nothing) Then
            Dim lookupTable As Omf51.Nodes.BxOmf51CodeLookup = sourceLookupTable.Clone
            For Each item As Omf51.Nodes.BxOmf51CodeLookupItem In lookupTable
                ' File IDs are per module, so each path is registered in the output file table and
                ' its new ID is used.
                Dim path As String = segment.DefinitionsRecord.Modul.FileLookup.GetPath(item.FileID)
                item.FileID = m_modul.FileLookup.Add(path)
                item.SegmentID = cpySegment.ID
            Next
            scopeNode.SubNodes.Add(lookupTable)
        End If


        m_modul.ModulScope.SubNodes.Add(scopeNode)
    End Sub

    Private Sub DissolvePackage()
        Me.m_dictModulMapping.Clear()
        ' Runs after LinkSegments, so the copies carry final offsets and patched bytes. The order
        ' of m_fileList, main first, sets the output segment order.
        m_modul = New Omf51.Nodes.Omf51Module(Omf51Creator.EBxLinkerRetro, Config.OutputName, Nothing, Nothing)
        Me.m_fileList.ForEach(AddressOf MoveSegment2Source)

        Using writer As New Omf51.OMF51Writer(Config.OutputFileInfo.FullName)
            writer.BeginOmf51Document()
            writer.SerializeOmfNode(m_modul)
            writer.EndOmf51Document()
        End Using
    End Sub

#End Region

#Region "Create Call Graph "

    Private Sub WriteCallGraphLog()
        If (Not Me.Config.CreateCallGraphLog) Then Exit Sub

        Dim logPath As String = Config.CallGraphLogFileInfo.FullName

        If System.IO.File.Exists(logPath) Then System.IO.File.Delete(logPath)

        Dim text As New System.Text.StringBuilder
        text.AppendLine(BxCallGraphLogger.Create(Me.m_cgTable))
        ' Built by LayoutDataSegments during LinkSegments, which runs earlier.
        text.AppendLine(m_calculatedSourceMapContent)

        System.IO.File.WriteAllText(logPath, text.ToString)
    End Sub

#End Region


#End Region

#Region "Privates Properties"

    Private m_EmptyDataLayareSegments As BxCallGraphMemoryList
    Private m_ConstantDataLayoutSegments As BxCallGraphMemoryList

    Private m_calculatedSourceMapContent As String
#End Region


End Class
