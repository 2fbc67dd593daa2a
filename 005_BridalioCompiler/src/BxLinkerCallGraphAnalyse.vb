Partial Class BxLinker

#Region "CallGraphAnalyse"

    Private Sub AnalyseCallGraph()

        ' m_segmentsTable must exist before the analyser reads it.
        Me.AnalyseInput()

        Dim analyser As New BxCallGraphAnalyser(Me.m_segmentsTable)
        analyser.CaseSensitive = False
        Me.m_cgTable = analyser.DoAnalyse
        For Each callGraphTableRow As BxCallGraphTableRow In Me.m_cgTable
            If (callGraphTableRow.Uncalled) Then
                ' Removed only from m_fileList, so they are not written. They stay in
                ' m_segmentsTable, and SegmentLayoting still gives them offsets.
                m_fileList.Remove(callGraphTableRow.SegmentInfo)
                If (Not callGraphTableRow.DataSegment Is Nothing) Then
                    m_fileList.Remove(callGraphTableRow.DataSegment)
                End If
            End If
        Next


        Me.CheckForMultiplyDefinitions()
        Me.OrderNotOverlayableFunctions()

        Me.AnnalyseSegmentOrder()
        Me.SegmentLayoting()

    End Sub


#End Region

End Class
