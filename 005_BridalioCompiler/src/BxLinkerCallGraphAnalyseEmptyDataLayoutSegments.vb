Imports Bridalio.Shared


Partial Public Class BxLinker

    ''' <summary>
    ''' Functions that cannot share data each get their own block, largest first. Missing or
    ''' zero-size data segments get no block.
    ''' </summary>
    Private Sub OrderNotOverlayableFunctions()
        Dim notOverlayable As List(Of BxCallGraphTableRow) = Me.m_cgTable.NotOverlayableFunctions
        Me.m_ConstantDataLayoutSegments = New BxCallGraphMemoryList
        notOverlayable.Sort(New DataSegmentSizeComparer)

        For Each cgNotOverlayableFunction As BxCallGraphTableRow In notOverlayable
            If Not cgNotOverlayableFunction.DataSegment Is Nothing AndAlso cgNotOverlayableFunction.DataSegment.Size > 0 Then
                Me.m_ConstantDataLayoutSegments.AddLast(New BxCallGraphMemoryElement(Me.m_cgTable.IndexOf(cgNotOverlayableFunction), cgNotOverlayableFunction.DataSegment.Size))
            End If
        Next
    End Sub

    ' Larger data segments first, rows without data segment last
    Private Class DataSegmentSizeComparer
        Implements IComparer(Of BxCallGraphTableRow)

        ''' <summary>
        ''' Equal sizes compare as 0, and List.Sort is unstable, so the order of such rows is not
        ''' kept.
        ''' </summary>
        Public Function Compare(ByVal x As BxCallGraphTableRow, ByVal y As BxCallGraphTableRow) As Integer Implements IComparer(Of BxCallGraphTableRow).Compare
            Dim result As Integer
            If x.DataSegment Is Nothing AndAlso y.DataSegment Is Nothing Then
                result = 0
            ElseIf x.DataSegment Is Nothing AndAlso y.DataSegment IsNot Nothing Then
                result = 1
            ElseIf x.DataSegment IsNot Nothing AndAlso y.DataSegment Is Nothing Then
                result = -1
            ElseIf x.DataSegment.Size = y.DataSegment.Size Then
                result = 0
            ElseIf x.DataSegment.Size > y.DataSegment.Size Then
                result = -1
            Else
                result = 1
            End If
            Return result
        End Function
    End Class

End Class
