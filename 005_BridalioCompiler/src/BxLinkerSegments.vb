Partial Class BxLinker

#Region "Linker"

    Private m_TotalDataSize As Integer

    Private Sub LayoutDataSegments()
        m_TotalDataSize = 0

        ' The first 8 bytes are the 8051 register bank R0 to R7, so data blocks start at address
        ' 8.
        Dim basedirect As Integer = 8
        Dim handledDataSegments As New BxIntegerSet
        Dim calculatedSourceMap As New System.Text.StringBuilder


        'Main Segment for all
        calculatedSourceMap.AppendLine("FUNCTION NAME                     DATA SEGEMENT ADDRESS RANGE")

        Dim currentMainDataRegBytes As New Bridalio.Shared.BxTypes.BxIntegerSpan(0, 8)
        calculatedSourceMap.AppendLine(" Main Register Bank  " & vbCrLf & "====================================================" & vbCrLf & vbCrLf)
        Me.m_TotalDataSize += 8

        ' Dedicated blocks are placed first, then the shared blocks, end to end.
        For Each constantLayoutSegment As BxCallGraphMemoryElement In Me.m_ConstantDataLayoutSegments
            Me.LayoutDataSegment(basedirect, handledDataSegments, calculatedSourceMap, constantLayoutSegment)
        Next

        For Each mainEmptyLayareSegments As BxCallGraphMemoryElement In Me.m_EmptyDataLayareSegments
            Me.LayoutDataSegment(basedirect, handledDataSegments, calculatedSourceMap, mainEmptyLayareSegments)
        Next

        calculatedSourceMap.AppendLine()
        ' With basedirect 40 this prints 39 / 256 * 100, about 15.2; "/" divides as Double.
        calculatedSourceMap.AppendLine(String.Format("Total Data Segments Size:{0} Bytes or {1}%", m_TotalDataSize, (basedirect - 1) / 256 * 100))

        Me.m_calculatedSourceMapContent = calculatedSourceMap.ToString
    End Sub
#End Region

End Class
