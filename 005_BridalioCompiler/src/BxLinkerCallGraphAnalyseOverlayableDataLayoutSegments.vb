Partial Public Class BxLinker


    ''' <summary>
    ''' Builds a list of data blocks shared by functions that never run together. Each block has a
    ''' length and the set of function indices placed at its start. A function joins the first block
    ''' that its DependencyFreeSet accepts.
    ''' </summary>
    Private Sub LayoutOverlayableFunction()
        ' Split Empty Segments for Oberable

        Dim overlayable As List(Of BxCallGraphTableRow) = Me.m_cgTable.OverlayableFunctions()
        ' Sort only for optimalisation
        overlayable.Sort(New DataSegmentSizeComparer)
        Dim founded As Boolean

        Me.m_EmptyDataLayareSegments = New BxCallGraphMemoryList
        Dim currentEmptyElementStep1 As LinkedListNode(Of BxCallGraphMemoryElement)
        For Each cgOverlayableFunction As BxCallGraphTableRow In overlayable
            ' build the graph in step1
            currentEmptyElementStep1 = Me.m_EmptyDataLayareSegments.First()
            founded = False
            ' find anolding element
            While currentEmptyElementStep1 IsNot Nothing AndAlso Not founded
                ' Check if dependecy frre
                If cgOverlayableFunction.DependencyFreeSet.Contains(currentEmptyElementStep1.Value.FunctionIndicies) Then
                    ' Found
                    If Not cgOverlayableFunction.DataSegment Is Nothing AndAlso cgOverlayableFunction.DataSegment.Size > 0 Then
                        ' Need 10 with a 6-byte block: the function joins the block, and a 4-byte
                        ' block for it alone follows. Need 6 with a 10-byte block: the block
                        ' shrinks to 6, and the remaining 4 bytes become a new block after it.
                        Dim outbound As Integer = cgOverlayableFunction.DataSegment.Size - currentEmptyElementStep1.Value.Length
                        If outbound > 0 Then ' : need more space
                            ' Add current to shared set
                            currentEmptyElementStep1.Value.FunctionIndicies.Add(Me.m_cgTable.IndexOf(cgOverlayableFunction))
                            ' The extra block holds only this function's index.
                            Dim emptyGraphStep1 As New BxCallGraphMemoryElement(Me.m_cgTable.IndexOf(cgOverlayableFunction), outbound)
                            Me.m_EmptyDataLayareSegments.AddAfter(currentEmptyElementStep1, emptyGraphStep1)

                        ElseIf outbound < 0 Then ' : empty block is longer as the need
                            outbound = Math.Abs(outbound)
                            ' this now the right size or longer
                            currentEmptyElementStep1.Value.Length -= outbound

                            ' cut the used space and insert the free
                            Dim emptyStep1 As New BxCallGraphMemoryElement(currentEmptyElementStep1.Value.FunctionIndicies, outbound)
                            ' Add the free to seography space
                            Me.m_EmptyDataLayareSegments.AddAfter(currentEmptyElementStep1, emptyStep1)
                            ' Add current to shared set
                            currentEmptyElementStep1.Value.FunctionIndicies.Add(Me.m_cgTable.IndexOf(cgOverlayableFunction))
                        Else ' size is matched
                            ' Add suceed to seography space
                            currentEmptyElementStep1.Value.FunctionIndicies.Add(Me.m_cgTable.IndexOf(cgOverlayableFunction))
                        End If

                    End If
                    ' Founded if need or not in both cases exit the loop
                    founded = True
                Else

                    ' Not found switch to next element
                    currentEmptyElementStep1 = currentEmptyElementStep1.Next
                End If
            End While

            ' With no compatible block, a new one is added at the end, sized by the function's
            ' first data segment.
            If Not founded AndAlso cgOverlayableFunction.DATASegmentsOfFunction.Count > 0 Then
                ' Create new element in Empty Segment list
                Me.m_EmptyDataLayareSegments.AddLast(New BxCallGraphMemoryElement(Me.m_cgTable.IndexOf(cgOverlayableFunction), cgOverlayableFunction.DATASegmentsOfFunction.Item(0).Size))
            End If
        Next

        ' Merges neighbouring blocks whose function sets overlap, so shared space is not reserved
        ' twice.
        Me.MergeOverlappingDataBlocks()
    End Sub

    ''' <summary>
    ''' Walks from the end. When the current block's set Contains the previous block's set, the two
    ''' are recut. Previous 10 and current 4 become a shared 4-byte block followed by a 6-byte rest.
    ''' Previous 4 and current 10 become a shared 4 followed by a 6-byte rest. Equal lengths merge
    ''' into one block.
    ''' </summary>
    Private Sub MergeOverlappingDataBlocks()
        Dim currentEmptyElementStep2 As LinkedListNode(Of BxCallGraphMemoryElement) = Me.m_EmptyDataLayareSegments.Last
        Dim emptyElementStep2 As BxCallGraphMemoryElement

        While currentEmptyElementStep2 IsNot Nothing
            If currentEmptyElementStep2.Previous IsNot Nothing AndAlso currentEmptyElementStep2.Value.FunctionIndicies.Contains(currentEmptyElementStep2.Previous.Value.FunctionIndicies) Then
                Dim diff As Integer = currentEmptyElementStep2.Previous.Value.Length - currentEmptyElementStep2.Value.Length
                If diff > 0 Then ' cut the sorter node
                    ' Add the shorter on the right position time will come.
                    currentEmptyElementStep2.Previous.Value.Length = diff
                    emptyElementStep2 = New BxCallGraphMemoryElement(currentEmptyElementStep2.Previous.Value.FunctionIndicies, currentEmptyElementStep2.Value.Length)
                    emptyElementStep2.FunctionIndicies.Add(currentEmptyElementStep2.Value.FunctionIndicies)
                    ' The new shared block goes before the previous one. The current node is then
                    ' removed, and the walk continues from the new block.
                    Me.m_EmptyDataLayareSegments.AddBefore(currentEmptyElementStep2.Previous, emptyElementStep2)
                    ' Step back
                    currentEmptyElementStep2 = currentEmptyElementStep2.Previous
                    ' Remove the longer
                    Me.m_EmptyDataLayareSegments.Remove(currentEmptyElementStep2.Next)
                ElseIf diff < 0 Then
                    ' cut the sorter node
                    ' Add the shorter on the right position time will come.
                    diff = Math.Abs(diff)
                    currentEmptyElementStep2.Value.Length = diff
                    ' Add the long to the short
                    currentEmptyElementStep2.Previous.Value.FunctionIndicies.Add(currentEmptyElementStep2.Value.FunctionIndicies)
                Else
                    ' add shared to short.
                    currentEmptyElementStep2.Previous.Value.FunctionIndicies.Add(currentEmptyElementStep2.Value.FunctionIndicies)
                    ' current element to remove here not needed
                    currentEmptyElementStep2 = currentEmptyElementStep2.Previous
                    Me.m_EmptyDataLayareSegments.Remove(currentEmptyElementStep2.Next)
                End If
            End If
            ' Steps backward; after a removal this continues from the node before the merged one.
            currentEmptyElementStep2 = currentEmptyElementStep2.Previous

        End While
    End Sub
End Class
