Option Strict On
Option Explicit On
Imports Bridalio.Compiler
Imports Bridalio.Windows.Forms
Imports Bridalio.Windows.Forms.Rows
Imports Bridalio.Compiler.AST
Imports Bridalio.Localizer


Namespace Bridalio.Progstudio
''' <summary>
''' Side panel that lists the sorted function names of the active source editor under the first row,
''' reparsed on every one-second timer tick.
''' </summary>
Public Class BxCodeExplorer

    Private Sub ClearSubRows()
        For Each row As FastRow In FastGrid1.Rows
            row.SubRows.Clear()
        Next
    End Sub

    Private Sub UpdateSelection()
        Dim selection As String = Nothing
        Dim focusedRow As FastRow = FastGrid1.SelectedAndFocusedRow
        If FastGrid1.Rows(0).SubRows.Contains(focusedRow) Then
            selection = focusedRow.Cells(0).Text
        End If
        Dim names As New List(Of String)
        If myAst IsNot Nothing Then
            For Each node As BxAstNode In myAst.Subnodes
                Dim fd As BxAstFunctionDefinition = TryCast(node, BxAstFunctionDefinition)
                If fd IsNot Nothing Then
                    names.Add(fd.Name)
                End If
            Next
        End If
        ' Sorting lets the existing sub-rows be reused by position, with only their text
        ' overwritten.
        names.Sort()
        Dim index As Integer = 0
        While index < FastGrid1.Rows(0).SubRows.Count AndAlso index < names.Count
            FastGrid1.Rows(0).SubRows(index).Cells(0).Text = names(index)
            index += 1
        End While

        ' Surplus rows are removed from the end so the remaining indexes stay valid. For example,
        ' with 5 rows and 3 names, indexes 4 and 3 are removed.
        If names.Count <= FastGrid1.Rows(0).SubRows.Count Then
            For i As Integer = FastGrid1.Rows(0).SubRows.Count - 1 To index Step -1
                FastGrid1.Rows(0).SubRows.RemoveAt(i)
            Next
        Else
            While index < names.Count
                FastGrid1.Rows(0).SubRows.Add(names(index), 0)
                index += 1
            End While
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim psf As BxProgStudio = TryCast(Me.TopLevelControl, BxProgStudio)
        If psf Is Nothing Then
            ClearSubRows()
            Return
        End If
        Dim se As BxSourceEditor = psf.EditorInfo.ActiveSourceEditor
        If se Is Nothing Then
            ClearSubRows()
            Return
        End If
        ' The whole editor text is parsed again on the UI thread each tick.
        myAst = BxCompiler.CreateAbstractSyntaxTree(se.FileName, se.Text)
        UpdateSelection()
    End Sub

    Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        FastGrid1.BeginUpdate()
        FastGrid1.Columns.Add(New FastColumn)
        ' UpdateSelection relies on Rows(0) existing.
        FastGrid1.Rows.Add("", -1)
        FastGrid1.Rows.Add("", -1)
        FastGrid1.Rows.Add("", -1)
        FastGrid1.Rows.Add("", -1)
        FastGrid1.EndUpdate()
    End Sub
    Private myAst As BxAstTranslationUnit
End Class
End Namespace
