#Region "imports"
Imports Bridalio.Compiler.Omf51

#End Region
Partial Public Class BxLinker

#Region " Privates Properties "

    Private m_modul As Omf51.Nodes.Omf51Module

    Private m_moduleList As New BxOmf51ModuleList
    Private m_fileList As New Collections.Generic.List(Of Omf51.Nodes.Omf51SegmentItem)

#End Region


#Region "load files"

    ''' <summary>
    ''' Flattens every module's segments into m_fileList. Later steps drop uncalled segments and
    ''' move the main segment to the front.
    ''' </summary>
    Private Sub AddInputSegmenTable(ByVal modul As Omf51.Nodes.Omf51Module)
        m_fileList.AddRange(modul.Segments)
    End Sub

    Private Sub LoadInput()
        m_moduleList.ForEach(AddressOf AddInputSegmenTable)
        Trace.WriteLine("Analyse all files for multiply resources")
        ' Every pair is compared once, ignoring case, so three modules with the same name give
        ' three errors. With fewer than two modules the loop does not run.
        For outerIndex As Integer = 0 To m_moduleList.Count - 2
            Dim filename As String = m_moduleList(outerIndex).Name
            For innerIndex As Integer = outerIndex + 1 To m_moduleList.Count - 1
                If (filename.Equals(m_moduleList(innerIndex).Name, StringComparison.InvariantCultureIgnoreCase)) Then
                    Errors.Add(BxErrorType.Error, "Multiply resource definition for " & filename)
                End If
            Next
        Next
    End Sub

#End Region

#Region "AnalyseInput"

    ''' <summary>
    ''' Rebuilt on each call, grouping the segments by memory type.
    ''' </summary>
    Private Sub AnalyseInput()
        Me.m_segmentsTable = New BxLinkSegmentTable
        For Each segment As Omf51.Nodes.Omf51SegmentItem In Me.m_fileList
            Me.m_segmentsTable(segment.MemoryTyp).Add(segment)
        Next

    End Sub

#End Region

#Region "Analyse Call GRaphs"
    Private Sub CheckForMultiplyDefinitions()

    End Sub

    Private Sub AnnalyseSegmentOrder()
        If (Me.m_segmentsTable(Omf51.Omf51SegmentMemoryType.Abs).Count = 0) Then Exit Sub

        Throw New NotImplementedException

    End Sub

    Private Sub SegmentLayoting()
        Dim currentCodeIndex As Integer = 0
        Dim currentDataIndex As Integer = 0

        Dim names As String = String.Empty
        Dim mainSegment As Omf51.Nodes.Omf51SegmentItem = Nothing
        Dim codeSegments As IList(Of Omf51.Nodes.Omf51SegmentItem) = m_segmentsTable(Omf51.Omf51SegmentMemoryType.Code)
        For Each segment As Omf51.Nodes.Omf51SegmentItem In codeSegments
            names &= segment.Name & " + "

            ' Only the first main segment is kept; each further one is reported.
            If (segment.IsMainSegment) Then
                If (Not mainSegment Is Nothing) Then
                    Errors.Add(BxErrorType.Error, "Multiply main segments")
                Else
                    mainSegment = segment
                End If
            End If
        Next
        If (mainSegment Is Nothing) Then
            Errors.Add(BxErrorID.LinkerFoundNoEntryPoint)
        Else
            ' Moving main to index 0 of both lists gives it code offset 0 and makes it the first
            ' segment written to the output.
            Me.m_fileList.Remove(mainSegment)
            Me.m_fileList.Insert(0, mainSegment)

            codeSegments.Remove(mainSegment)
            codeSegments.Insert(0, mainSegment)
        End If


        For i As Integer = 0 To codeSegments.Count - 1
            Dim segmentItme As Omf51.Nodes.Omf51SegmentItem = codeSegments(i)

            Select Case segmentItme.SegmentTyp
                Case Omf51.Omf51SegmentTyp.Code
                    ' Each offset is the running total before this segment: sizes 0x10 and 0x20
                    ' give offsets 0 and 0x10. The overflow check below keeps the total within
                    ' UInt16 here.
                    Dim offset As UInt16 = CUShort(currentCodeIndex)
                    segmentItme.Offset = offset
                    currentCodeIndex += segmentItme.Size
                    If (currentCodeIndex > UInt16.MaxValue) Then
                        Errors.Add(BxErrorID.CodeSegmentOverflow)
                        ' Stops at the first overflow; the remaining segments keep their earlier
                        ' offsets.
                        Exit Sub
                    End If
                Case Omf51.Omf51SegmentTyp.Data
                    Dim offset As UInt16 = CUShort(currentDataIndex)
                    segmentItme.Offset = offset
                    currentDataIndex += segmentItme.Size
                    ' 255 \ 2 = 127, so more than 127 bytes of data segments in this list are
                    ' rejected.
                    If (currentDataIndex > CInt(Byte.MaxValue) \ 2) Then
                        Errors.Add(BxErrorID.DataSegmentOverflow)
                        Exit Sub
                    End If
                Case Else
                    Throw New NotImplementedException
            End Select
        Next
    End Sub

#End Region


End Class
