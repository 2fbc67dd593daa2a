Option Strict On
Option Explicit On

Imports System.Text

''' <summary>
''' Callgraphdatei im Lesbaren oder CSV-Format ausgeben
''' </summary>
Friend Class BxCallGraphLogger
    Private Const HeaderLine As String = "Bridalio (BX) C-Compiler System - Call Graph Logfile" & vbNewLine & _
        "date of creation: {0}"

    Public Shared Function Create(ByVal table As BxCallGraphTable) As String
        ' The header date and time come from the local clock at the moment of writing, so two
        ' logs of the same table differ.
        If table Is Nothing Then Throw New ArgumentNullException("table")
        Dim sb As New StringBuilder
        sb.AppendLine(String.Format(HeaderLine, Now.ToLongDateString & " , time: " & Now.ToLongTimeString))
        sb.AppendLine()
        sb.AppendLine("Overview")
        sb.AppendLine()
        sb.AppendLine(String.Format("used functions with index: {0}", table.UsedFuctionSet.ToString))
        sb.AppendLine(String.Format("unused functions with index: {0}", table.UnusedFuctionSet.ToString))
        sb.AppendLine()

        ' Columns are left-aligned to fixed widths. A function name longer than 32 characters
        ' pushes the following columns to the right.
        Dim lineformat As String = "{0,-5}{1,-32}{2,-20}{3,-20}{4,-20}{5,-20}{6,-0}"
        sb.AppendLine(String.Format(lineformat, "index", "function name", "CallSet", "IndirectCallSet", "ParentCallSet", " IndirectParentCallSet", "DependencyFreeSet"))
        Dim i As Integer
        Dim item As BxCallGraphTableRow
        For i = 0 To table.Count - 1
            item = table(i)
            ' The index printed is the table position, which is the number used inside every
            ' set column.
            sb.AppendLine(String.Format(lineformat, _
                                        i, _
                                        item.functionName, _
                                        item.CallSet.ToString, _
                                        item.IndirectCallSet.ToString, _
                                        item.ParentCallSet.ToString, _
                                        item.IndirectParentCallSet.ToString, _
                                        item.DependencyFreeSet.ToString))
        Next

        Return sb.ToString
    End Function
End Class
