Imports System.IO

Imports Bridalio.Shared.BxTypes
Imports Bridalio.Compiler
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Windows.Forms
Imports Bridalio.Windows.Forms.Rows

Imports Bridalio.Localizer

Namespace Bridalio.Progstudio
Public Class BxGlobalLabelViewCtrl
    Implements Bridalio.Localizer.ILanguageObserver

    Public Property ProgStudio As BxProgStudio
    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        FastGrid1.Columns.Add(StringProvider.Strings.Assembler.Label, 200)
        FastGrid1.Columns.Add(StringProvider.Strings.Common.Address, 100)

        StringProvider.AddLanguageObserver(Me)
    End Sub

    <CLSCompliant(False)>
    Public Sub AddLabel(ByVal theName As String, ByVal theAddress As Integer, ByVal theExpressionValue As ExpressionValue)
        Dim row As New FastRow
        row.Cells.Add(theName, True)
        Dim cell As New Cells.FastIntegerCell
        cell.Value = theAddress
        ' New rows take the current base, so rows added after a base change match the rest.
        cell.Base = Me.NumberBase
        cell.WordLength = Cells.FastIntegerCell.WordDataLength.AdressLength
        cell.Readonly = True
        row.Cells.Add(cell)
        ' The double-click handler casts Tag back to ExpressionValue, so every row must carry one.
        row.Tag = theExpressionValue
        FastGrid1.Rows.Add(row)
    End Sub

    Public Sub ClearList()
        FastGrid1.Rows.Clear()
    End Sub

#Region "Internalisierung"
    Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
        ' Indexes 0 and 1 rely on the column order set in the constructor.
        FastGrid1.Columns(0).Text = StringProvider.Strings.Assembler.Label
        FastGrid1.Columns(1).Text = StringProvider.Strings.Common.Address
    End Sub
#End Region

#Region "NumberBase"
    Private _numberBase As BxNumberBase = BxNumberBase.Hexadecimal
    Public Property NumberBase() As Bridalio.Shared.BxTypes.BxNumberBase
        Get
            Return Me._numberBase
        End Get
        Set(ByVal Value As Bridalio.Shared.BxTypes.BxNumberBase)
            ' Setting the same base again skips the pass over all rows.
            If Me._numberBase <> Value Then
                Me._numberBase = Value
                SetNumberBase()
            End If
        End Set
    End Property

    Private Sub MenuItemBaseActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles HexButton.Activate, DecButton.Activate, BinButton.Activate
        ' The three buttons act as one choice: only the sender stays checked.
        BinButton.Checked = BinButton Is sender
        DecButton.Checked = DecButton Is sender
        HexButton.Checked = HexButton Is sender

        If BinButton Is sender Then
            Me.NumberBase = BxNumberBase.Binary
        ElseIf DecButton Is sender Then
            Me.NumberBase = BxNumberBase.[Decimal]
        ElseIf HexButton Is sender Then
            Me.NumberBase = BxNumberBase.Hexadecimal
        End If
    End Sub

    Private Sub SetNumberBase()
        For Each row As FastRow In FastGrid1.Rows
            ' Assumes that cell 1 of every row is a FastIntegerCell, as AddLabel creates it.
            CType(row.Cells(1), Cells.FastIntegerCell).Base = Me._numberBase
        Next
    End Sub

#End Region

    Private Sub FastGrid1_RowMouseDoubleClick(sender As Object, e As Bridalio.Windows.Forms.RowMouseEventArgs) Handles FastGrid1.RowMouseDoubleClick
        Dim labelValue As ExpressionValue = CType(e.Row.Tag, ExpressionValue)
        ' Double-click does nothing unless the top-level control is a BxProgStudio.
        Dim ps As BxProgStudio = TryCast(Me.TopLevelControl, BxProgStudio)
        If ps Is Nothing Then Exit Sub

        Dim fileName As String = labelValue.Filepath
        If Not IO.File.Exists(fileName) Then
            MsgBox(String.Format("Can't find file {0}, label{1} is defined", Path.GetFileName(fileName), labelValue.StringLiteral), MsgBoxStyle.Exclamation, My.Application.Info.ProductName)
            Exit Sub
        End If

        Dim linePosition As LineFileInfo = labelValue.OriginalPosition()
        ps.Projectmanager1.OpenFile(linePosition.FilePath, TD.SandDock.WindowOpenMethod.OnScreenActivate)

        ' Toetzlichen Cursor richtig setzen:
        Dim ed As BxSourceEditor = ps.EditorInfo.ActiveSourceEditor
        If ed Is Nothing Then Exit Sub

        ' Puts the caret at column 0 of the defining line. FileLineNumber is passed as the line
        ' unchanged.
        ed.SelectText(ed.PositionToOffset(New ActiproSoftware.SyntaxEditor.Position(labelValue.OriginalPosition.FileLineNumber, 0)), 0)
    End Sub

    Private Sub RequestFileContent(ByVal sender As Object, ByVal e As Bridalio.MCS51.Assembler.BxPreprocessorRequestOfFileEventArgs) Handles asm51.RequestFile
        Dim doc As TD.SandDock.TabbedDocument = ProgStudio.GetTabbedDocumentByPath(e.FilePath)
        If Not doc Is Nothing Then
            Dim psdoc As BxPsEditorContainer = TryCast(doc, BxPsEditorContainer)
            If Not psdoc Is Nothing AndAlso psdoc.Editor.IsModified Then
                ' Only an open document with unsaved edits answers the request, and its CRLF line
                ' breaks are reduced to LF. For unmodified or unopened files Handled stays False.
                e.Content = psdoc.Editor.Text.Replace(ControlChars.CrLf, ControlChars.Lf)
                e.Handled = True
            End If
        End If
    End Sub

#Region "Projektassembler in einem eigenen Thread aufrufen"
    Private WithEvents asm51 As New MCS51Assembler()

    Private Sub RefreshButton_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshButton.Activate
        Me.RefreshContentData()
    End Sub

    Public Sub RefreshContentData()
        '   Wenn der Compiler noch beschäftigt ist bei aktuellem Durchlauf nicht starten
        If asm51.IsBusy Then Exit Sub

        If ProgStudio Is Nothing Then Exit Sub
        If ProgStudio.Projectmanager1.ActiveSystem Is Nothing Then Exit Sub

        ' The list is emptied before Start, so the completion handler fills an empty grid.
        SetGuiToAnaylyseData()

        Dim system As Systemnode = ProgStudio.Projectmanager1.ActiveSystem
        Try
            asm51.Start(system.GetAssemblerEntryFile, system.Out.FileSystemPath, 0, ProgStudio.Projectmanager1.ActiveSystem.Config.MemorySize, system.Config.CreatePreprozessorOutput)
        Catch exp As Exception
            SetGuiToAnalysenData()
            MsgBox(exp.Message, MsgBoxStyle.Exclamation, My.Application.Info.ProductName)

        End Try
    End Sub

    Private Sub asm51_AssemblerCompleted(ByVal sender As Object, ByVal e As Bridalio.MCS51.Assembler.AssemblerCompleteEventArgs) Handles asm51.AssemblerCompleted
        Dim output As MCS51AssemblerOutput = e.Output
        If Not output Is Nothing Then
            For Each elem As DictionaryEntry In output.Symboltable
                Dim symbolValue As ExpressionValue = TryCast(elem.Value, ExpressionValue)

                If symbolValue IsNot Nothing Then
                    ' Only code labels (the assembler's LABEL symbols) become rows. All other
                    ' symbol kinds are skipped.
                    If symbolValue.Typ = ExpressionType.LABEL Then
                        Dim newExpressionValue As New ExpressionValue(ExpressionType.BxVariable, symbolValue.Value, CStr(elem.Key), symbolValue.Token)
                        newExpressionValue.OrinalName = symbolValue.OrinalName
                        Dim tmp As String = CStr(elem.Key)
                        ' The grid shows OrinalName, while the dictionary key is kept in
                        ' StringLiteral.
                        tmp = newExpressionValue.OrinalName
                        Dim addr As Integer = symbolValue.Value
                        newExpressionValue.StringLiteral = CStr(elem.Key)
                        Dim parseResult As ParserOutput = output.ParseOutput
                        Dim preoutput As PreprocessorOutput = parseResult.PreOutput
                        ' File and line both come from the symbol. The existence check on Filepath
                        ' and the open on OriginalPosition.FilePath therefore look at the same
                        ' file.
                        newExpressionValue.OriginalPosition = New LineFileInfo(symbolValue.LineNumber, symbolValue.Filepath, symbolValue.LineNumber)
                        AddLabel(tmp, addr, newExpressionValue)
                    End If
                End If
            Next
            ' Sorted once after all rows are added, not per row.
            FastGrid1.Rows.Sort()
        End If

        ' The GUI is restored even when no output arrived, leaving an empty list.
        SetGuiToAnalysenData()
    End Sub

    Private Sub asm51_RequestFileFromAnotherThread(ByVal sender As Object, ByVal e As Bridalio.MCS51.Assembler.BxPreprocessorRequestOfFileEventArgs) Handles asm51.RequestFileFromAnotherThread
        Dim doc As TD.SandDock.TabbedDocument = ProgStudio.GetTabbedDocumentByPath(e.FilePath)
        If Not doc Is Nothing Then
            Dim psdoc As BxPsEditorContainer = TryCast(doc, BxPsEditorContainer)
            If Not psdoc Is Nothing AndAlso psdoc.Editor.IsModified Then
                ' Only an open document with unsaved edits answers the request, and its CRLF line
                ' breaks are reduced to LF. For unmodified or unopened files Handled stays False.
                e.Content = psdoc.Editor.Text.Replace(ControlChars.CrLf, ControlChars.Lf)
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub SetGuiToAnaylyseData()
        RefreshButton.Enabled = False
        Me.ClearList()
        Me.Progress1.WaitAnimationON = True
        Me.Progress1.Visible = True
    End Sub

    Private Sub SetGuiToAnalysenData()
        RefreshButton.Enabled = True
        Me.Progress1.WaitAnimationON = False
        Me.Progress1.Visible = False
    End Sub

    Private Sub BxGlobalLabelViewCtrl_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Centres the progress box. For example, (487 / 2) - (221 / 2) gives x = 133, and (381 /
        ' 2) - (45 / 2) gives y = 168.
        Dim x As Integer = CInt((Me.Width / 2) - (Me.Progress1.Width / 2))
        Dim y As Integer = CInt((Me.Height / 2) - (Me.Progress1.Height / 2))
        Me.Progress1.Location = New System.Drawing.Point(x, y)
    End Sub

#End Region
End Class
End Namespace
