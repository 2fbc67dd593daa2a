Imports Bridalio.Shared
Imports Bridalio.Windows.Forms
Imports System.IO
Imports Bridalio.Software
Imports Bridalio.Compiler
Imports Bridalio.Localizer

Namespace Bridalio.Progstudio
Partial Public Class DocumentFactory
    Inherits System.ComponentModel.Component

    Property ProgStudio As BxProgStudio

    Private Class FileOpenRequest
        Public FilePath As String
        Public Flag As Boolean

        Public Sub New(ext As String, ro As Boolean)
            FilePath = ext
            Flag = ro
        End Sub

    End Class

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
    End Sub

    ''' <summary>
    ''' Returns Nothing for a null or empty path, for extensions that produce no editor, and after
    ''' any load error other than DirectoryNotFoundException. Elapsed time is logged on every path.
    ''' </summary>
    Function CreateDocument(aFilePath As String, Optional aFileTyp As ProgstudioEditor = ProgstudioEditor.Auto) As TD.SandDock.TabbedDocument
        BxPsLog.TryWriteLine("File {0} is loaded", aFilePath)

        Dim timer As New System.Diagnostics.Stopwatch

        timer.Start()

        Try

            If String.IsNullOrEmpty(aFilePath) Then Return Nothing

            ' An explicit editor type skips the already-open check, so the same file can end up in
            ' a second tab.
            If aFileTyp = ProgstudioEditor.Hex Then Return New BxPsEditorContainer(ProgStudio, CreateHexEditor(aFilePath))
            If aFileTyp = ProgstudioEditor.Source Then Return New BxPsEditorContainer(ProgStudio, CreateSourceEditor(aFilePath, True))
            If aFileTyp = ProgstudioEditor.Richtext Then Return New BxPsEditorContainer(ProgStudio, CreateRichtextEditor(aFilePath))

            'pruefe, ob dokument bereits geladen ist.
            Dim tabbeddocument = ProgStudio.GetTabbedDocumentByPath(aFilePath)

            ' With Auto, a file that is already open returns its existing tab instead of a new
            ' one.
            If tabbeddocument IsNot Nothing Then
                Return tabbeddocument
            End If

            Try
                Dim fileExt As String = Path.GetExtension(aFilePath)
                Dim FileName As String = Path.GetFileName(aFilePath)

                ' Lowercased so that ".HEX" and ".hex" select the same editor.
                fileExt = fileExt.ToLower()

                Dim newControl As Control = Nothing

                Select Case fileExt
                    Case ".mcs", ".hex", ".bin"
                        Dim hexeditor As PsHexeditor = CreateHexEditor(aFilePath)

                        If hexeditor.FileName Is Nothing Then Stop

                        newControl = hexeditor

                    Case ".asm", ".src", ".a51", ".s51", ".ins"
                        newControl = CreateSourceEditor(aFilePath, False)
                    Case ".bas", ".basic", ".java", ".js"
                        newControl = CreateSourceEditor(aFilePath, True)
                    Case ".rtf", ".txt", ".log", ".xml", ".ini"
                        newControl = CreateRichtextEditor(aFilePath)
                    Case ".term", ".inc"
                        newControl = CreateTextEditor(aFilePath)
                    Case ".pzp"
                        newControl = Nothing
                    Case ".map"
                        Try
                            newControl = CreateMapFileEditor(aFilePath)
                        Catch ex As Exception
                            newControl = Nothing
                        End Try
                    ' Unknown extensions fall back to the rich text editor.
                    Case Else
                        newControl = CreateRichtextEditor(aFilePath)
                End Select

                ' No tab is created when no editor control was made (for example .pzp). In that
                ' case Nothing is returned.
                If newControl IsNot Nothing Then
                    tabbeddocument = New BxPsEditorContainer(ProgStudio, newControl)
                End If

            Catch ex As DirectoryNotFoundException
                ' A missing directory lets the user browse for the file. The filter only matches
                ' the original file name. Declining or cancelling returns Nothing.
                Dim msg As String = String.Format(StringProvider.Strings.Files.UnableToLocateFileXDoYouWantToLocateItByHand, aFilePath)

                If MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, Application.ProductName) = MsgBoxResult.Yes Then
                    Dim Filedialog As New OpenFileDialog

                    Try
                        Filedialog.Filter = String.Format("User datafile ({0})|{0}", Path.GetFileName(aFilePath))

                        If Filedialog.ShowDialog = DialogResult.OK Then
                            ' The recursive call uses Auto, so extension dispatch and the
                            ' already-open check apply to the chosen file.
                            tabbeddocument = CreateDocument(Filedialog.FileName)
                        End If
                    Finally
                        If Filedialog IsNot Nothing Then
                            Filedialog.Dispose()
                        End If

                    End Try
                End If
            Catch ex As Exception
                ' Any other failure is shown with full exception details, and Nothing is returned.
                MsgBox(ex.ToString, MsgBoxStyle.Critical, "Error while loading File.")

                Return Nothing
            End Try

            Return tabbeddocument

        Finally
            ' Runs on every return path, including the early Return Nothing, so the timing is
            ' always logged.
            timer.Stop()


            BxPsLog.TryWriteLine(timer.Elapsed, "File {0} is loaded")

        End Try


    End Function

    Private Function CreateMapFileEditor(path As String) As Control
        Return Nothing
    End Function

    Private Function CreateHexEditor(path As String) As PsHexeditor
        Dim hexEditor As New PsHexeditor With {.DissassemblerButton = True, .Renderer = ProgStudio.SandBarManager1.Renderer}
        hexEditor.LoadFile(path)
        Return hexEditor
    End Function

    Private Function CreateRichtextEditor(path As String) As Control
        Dim newRicheditor As BxRichtexteditor

        ' The first attempt loads in the default format. If that raises ArgumentException, a fresh
        ' editor loads the file as plain text.
        Try
            newRicheditor = New BxRichtexteditor

            newRicheditor.LoadFile(path)

            ProgStudio.MenuBar1.SetSandBarMenu(newRicheditor, ProgStudio.EditorContextMenu)
        Catch ex As ArgumentException
            ' The failed instance is replaced rather than reused, so the context menu must be
            ' attached again to the new one.
            newRicheditor = New BxRichtexteditor

            newRicheditor.LoadFile(path, RichTextBoxStreamType.PlainText)

            ProgStudio.MenuBar1.SetSandBarMenu(newRicheditor, ProgStudio.EditorContextMenu)
        End Try

        newRicheditor.Renderer = ProgStudio.SandBarManager1.Renderer
        Return newRicheditor

    End Function

    Public Shared Sub LunchExternalProgram(path As String)
        Dim programname As String = FormHelper.GetAssociatedProgramm(path)
        ' Nothing is started when no program is associated with the path.
        If programname.Length = 0 Then Exit Sub

        Try
            ' Start failures are written to the console and not rethrown, so callers get no error.
            Process.Start(path)
        Catch ex As System.ComponentModel.Win32Exception
            Console.WriteLine(ex.Message)
        Catch ex As System.ObjectDisposedException
            Console.WriteLine(ex.Message)
        Catch ex As System.InvalidOperationException
            Console.WriteLine(ex.Message)
        End Try
    End Sub


End Class
End Namespace
