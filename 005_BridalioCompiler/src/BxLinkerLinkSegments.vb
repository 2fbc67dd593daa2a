Imports System.Text
Imports Bridalio.Shared

Partial Class BxLinker


#Region " Linke Segments "

    ''' <summary>
    ''' All functions in a block start at the same address, basedirect, which is how their data
    ''' overlays. basedirect then moves by the block length, not by the segment sizes.
    ''' </summary>
    Private Sub LayoutDataSegment(ByRef basedirect As Integer, ByVal handledDataSegments As BxIntegerSet, ByVal calculatedSourceMap As StringBuilder, ByVal memoryElement As BxCallGraphMemoryElement)
        For Each functionIndex As Integer In memoryElement.FunctionIndicies
            ' A function can sit in several blocks; only the first places it, and later blocks
            ' just advance basedirect.
            If Not handledDataSegments.Contains(functionIndex) Then
                Me.m_cgTable(functionIndex).DataSegment.Offset = CUShort(basedirect)
                Dim segmentSize As Integer = Me.m_cgTable(functionIndex).DataSegment.Size
                Dim dataBytes As Bridalio.Shared.BxTypes.BxIntegerSpan = New Bridalio.Shared.BxTypes.BxIntegerSpan(basedirect, segmentSize)

                ' Counts each segment's full size, so overlaid bytes are counted once per
                ' function.
                Me.m_TotalDataSize += segmentSize
                Dim localTemplate As String = "Function: {0,-36} segment with {1} Bytes from {2:X4} to {3:X4} {4}" & vbCrLf
                Dim isShared As String = ""
                If (memoryElement.FunctionIndicies.Count > 1) Then isShared = ""

                calculatedSourceMap.AppendFormat(localTemplate, Me.m_cgTable(functionIndex).functionName, dataBytes.AbsLength, dataBytes.First, dataBytes.Last, isShared)
                handledDataSegments.Add(functionIndex)
            End If
        Next
        basedirect += memoryElement.Length
    End Sub

    Private Sub LinkSegments()

        ' Data offsets must be final before the fixups and the map are produced.
        LayoutDataSegments()

        Dim segmentContent As Omf51.Nodes.Omf51Content
        Dim segmentFixup As Omf51.Nodes.Omf51Fixup
        Dim sourceItems As Omf51.Nodes.Omf51DebugRecordElementSourcePosition()

        For Each segment As Omf51.Nodes.Omf51SegmentItem In Me.m_fileList
            ' Only code segments carry fixups and source positions.
            If (segment.SegmentTyp = Omf51.Omf51SegmentTyp.Code) Then
                If (Not segment.IsEmpty) Then
                    segmentContent = segment.GetContent
                    If (segmentContent IsNot Nothing) Then
                        segmentFixup = segment.GetFixup
                        If (segmentFixup IsNot Nothing) Then
                            For Each fixupItem As Omf51.Nodes.Omf51FixupItem In segmentFixup
                                LayoutSegment(segment, fixupItem)
                            Next
                        End If


                        sourceItems = segment.GetSourceDebugItems
                        For Each item As Omf51.Nodes.Omf51DebugRecordElementSourcePosition In sourceItems
                            ' Source positions move from segment-relative to absolute: 0x05 in a
                            ' segment at 0x0100 becomes 0x0105.
                            item.Offset = CUShort(item.Offset + segment.Offset)

                        Next
                    End If
                End If
                ' Marks the segment as placed, so the output carries no relocation for it.
                segment.Relocation = Omf51.Omf51RelocationType.none

            ElseIf (segment.SegmentTyp = Omf51.Omf51SegmentTyp.Data) Then
                segment.Relocation = Omf51.Omf51RelocationType.none
            End If

        Next

    End Sub

#End Region


End Class
