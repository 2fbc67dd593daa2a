Imports System.IO
Namespace Bridalio.[Shared]
''' <summary>
''' Searches the added files one after another from the file set by SetStart, wrapping at the list
''' ends, so each file is visited once per Find. Text comes from RequestTextOfFile handlers, or else
''' from disk.
''' </summary>
Public Class MultiTextFileSearcher
    Implements ISupportTextSearch

    ''' <summary>
    ''' For these extensions every CR is removed while ActiproConformSearch is on, so offsets count
    ''' CRLF as one character.
    ''' </summary>
    Private ActiproExtentions() As String = {".asm", ".mc", ".inc", ".c", ".c51", ".h", ".h51"}

    Public Event RequestTextOfFile As EventHandler(Of GetTextEventArgs)

    Private ListOfSystemFiles As New List(Of String)
    Private indexOfStartFile As Integer
    Private startOffset As Integer

    Private IndexOfCurrentFile As Integer
    Private currentOffset As Integer

    'Erlaubt das laden von IEditor-Texten im Buffer.
    'Dadurch kann vermieden werden, dass bei jedem Aufruf der Datebuffer neu aufgebaut wird.
    Private indexOfLastFile As Integer
    Private lastFoundOffset As Long
    Private lastFoundLength As Integer

    Private _currentText As String
    Private _actiproConformSearch As Boolean = True

    Public Property ActiproConformSearch() As Boolean
        Get
            Return _actiproConformSearch
        End Get
        Set(ByVal value As Boolean)
            _actiproConformSearch = value
        End Set
    End Property
    ''' <summary>
    ''' Fügt eine Datei hinzu, welche durchsucht werden soll.
    ''' Vorzugsweise sollten die Dateien die exakten Pfade als Namen verwenden, um virtuell unterschiedliche Namen zu vermeiden.
    ''' So wird bei identischen Namen der letzte Wert überlagert.
    ''' </summary>
    Public Sub AddFile(ByVal filePath As String)
        ' An empty path throws; a path to a file that does not exist is silently ignored.
        If String.IsNullOrEmpty(filePath) Then Throw New ArgumentNullException("filePath")

        If Not IsValidFile(filePath) Then
            Exit Sub
        End If

        ' Stored as a full path so relative and absolute spellings map to one entry. List.Contains
        ' compares case-sensitively.
        Dim db_path As String = IO.Path.GetFullPath(filePath)
        If Not ListOfSystemFiles.Contains(db_path) Then
            ListOfSystemFiles.Add(db_path)
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub AddFileRange(ByVal files() As String)
        For Each fpath As String In files
            AddFile(fpath)
        Next
    End Sub

    Private Function IsValidFile(filePath As String) As Boolean
        Try
            Return Not String.IsNullOrEmpty(filePath) AndAlso File.Exists(filePath)
        Catch exc As Exception
            ' Be silent.
            Return False
        End Try
    End Function

    Public Sub ClearFilelist()
        ListOfSystemFiles.Clear()
        indexOfStartFile = 0
        IndexOfCurrentFile = 0
        CurrentText = Nothing
    End Sub

    Public ReadOnly Property CurrentFilePath As String
        Get
            ' Returns Nothing once the index is at or past the count, for example after
            ' ClearFilelist.
            If IndexOfCurrentFile < ListOfSystemFiles.Count Then
                Return ListOfSystemFiles(IndexOfCurrentFile)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Legt den Startdateipfad  fest. Die Datei muss bereits existieren, um sie als Startdatei festzulegen.
    ''' </summary>
    ''' <param name="filePath">Datei, die als erste geprüft werden soll.</param>
    ''' <param name="offset">Offset der zu suchpositon in der Datei, die als erste geprüft werden soll.</param>
    ''' <remarks>So wird die lineare Umschichtung gewählt, d. h. es wird nicht von der letzten Datei vor dem Startdateieintrag aus durchsucht, sondern von der Letzten zum ersten Eintrag (Wraparound), sodass jede Datei genau einmal geprüft wird.</remarks>
    Public Sub SetStart(ByVal filePath As String, ByVal offset As Integer)
        If String.IsNullOrEmpty(filePath) Then Throw New ArgumentNullException("filePath")

        ' The file must exist on disk even when its text later comes from an editor.
        If Not File.Exists(filePath) Then Throw New FileNotFoundException("Startateien für die Suche müssen existieren")

        Dim db_path As String = IO.Path.GetFullPath(filePath)
        ' A path not in the list leaves the previous start and current position unchanged.
        If Not ListOfSystemFiles.Contains(db_path) Then
            Exit Sub
        End If

        indexOfStartFile = ListOfSystemFiles.IndexOf(db_path)

        IndexOfCurrentFile = indexOfStartFile
        startOffset = offset
        currentOffset = offset
    End Sub

    Protected Property CurrentText() As String
        Get
            Return _currentText
        End Get
        Set(ByVal value As String)
            _currentText = value
        End Set
    End Property

    ''' <summary>
    ''' Lädt abhängig von Datei- oder Editorherkunft neue Texte in den Dateipuffer.
    ''' </summary>
    Private Sub PrepareCurrentText()
        ' Needs at least one added file, otherwise the list lookup throws. Text from a handler is
        ' used unless it is empty; Nothing or empty text falls back to reading the file from disk.
        Dim args As New GetTextEventArgs(ListOfSystemFiles(IndexOfCurrentFile))
        OnRequestTextOfFile(args)
        If args.Text IsNot Nothing Then
            CurrentText = args.Text
            indexOfLastFile = IndexOfCurrentFile
        End If
        If indexOfLastFile <> IndexOfCurrentFile OrElse String.IsNullOrEmpty(CurrentText) Then
            Dim filePath As String = ListOfSystemFiles(IndexOfCurrentFile)
            Dim ext As String = Path.GetExtension(filePath)
            If String.Equals(ext, ".rtf", StringComparison.InvariantCultureIgnoreCase) Then
                ' RTF is converted to plain text so that offsets refer to the visible text, not to
                ' the markup.
                Using rtb As New System.Windows.Forms.RichTextBox
                    rtb.LoadFile(filePath, System.Windows.Forms.RichTextBoxStreamType.RichText)
                    CurrentText = rtb.Text
                End Using
            Else
                CurrentText = File.ReadAllText(ListOfSystemFiles(IndexOfCurrentFile))
                If _actiproConformSearch AndAlso Array.IndexOf(ActiproExtentions, ext.ToLowerInvariant()) >= 0 Then
                    CurrentText = System.Text.RegularExpressions.Regex.Replace(CurrentText, vbCr, "")
                End If
            End If
            indexOfLastFile = IndexOfCurrentFile
        End If
    End Sub

    ''' <summary>
    ''' Generische Find-Funktion mit Offsetprüfung
    ''' </summary>
    ''' <remarks>Es wird überprüft, ob die Startdatei wieder erreicht wurde.</remarks>
    Public Function Find(ByVal options As Bridalio.[Shared].BxFindReplaceOptions, ByVal offset As Long) As Bridalio.[Shared].BxFindReplaceResult Implements Bridalio.[Shared].ISupportTextSearch.Find
        ' Starts as the shared Successless instance, so the loop below always runs at least one
        ' search.
        Dim result As BxFindReplaceResult = BxFindReplaceResult.Successless
        Dim searcher As New BxTextSearcher

        PrepareCurrentText()
        searcher.Text = CurrentText

        If String.IsNullOrEmpty(CurrentText) = False Then
            ' Clamps the offset to 0..Length-1 upward and 0..Length downward. Example: length 10
            ' turns offset 25 into 9 upward, 10 downward, and -3 into 0. With empty text the offset
            ' is kept.
            offset = Math.Min(If(options.SearchUp, CurrentText.Length - 1, CurrentText.Length), Math.Max(offset, 0))
        End If
        searcher.StartOffset = offset
        'file_searche_1
        Dim ende As Boolean
        ' Searches the current file. On a miss it moves to the previous or next file, wrapping
        ' around, and starts at its end or beginning. It stops on a hit, or when back at the start
        ' file after one last search there.
        Do
            'Erfolgskontrolle
            If result.Success Then
                ende = True
            ElseIf result.Success = False OrElse (result IsNot Nothing AndAlso (result.Rounded OrElse result.CrossedDocumentBounds)) Then
                ' Downward from the end of the text there is nothing left in this file; the searcher
                ' would clamp the offset back to the last character and return the same hit again.
                result = If(Not options.SearchUp AndAlso offset >= Len(CurrentText), BxFindReplaceResult.Successless, searcher.Find(options, offset))
                If result.Success Then
                    ' A hit that wrapped inside the file is dropped so the search moves on to the
                    ' next file instead.
                    If result.CrossedDocumentBounds Then
                        result = BxFindReplaceResult.Successless
                    End If
                End If
                If result.Success = False Then
                    'File_Search
                    If options.SearchUp Then
                        'Aufwärts iterieren
                        If IndexOfCurrentFile = 0 Then
                            'WrapAround
                            IndexOfCurrentFile = ListOfSystemFiles.Count - 1
                        Else
                            'Decrement
                            IndexOfCurrentFile -= 1
                        End If

                        'startOffset/Anfangsoffset
                        PrepareCurrentText()
                        searcher.Text = CurrentText
                        If String.IsNullOrEmpty(CurrentText) = False Then
                            ' An upward search starts at the last character. With empty text the
                            ' previous offset is kept.
                            offset = CurrentText.Length - 1
                        End If
                        searcher.StartOffset = offset
                    Else
                        'Abwärts iterieren
                        If IndexOfCurrentFile >= ListOfSystemFiles.Count - 1 Then
                            'WrapAround
                            IndexOfCurrentFile = 0
                        Else
                            'Increment
                            IndexOfCurrentFile += 1
                        End If

                        'startOffset
                        PrepareCurrentText()
                        searcher.Text = CurrentText
                        If String.IsNullOrEmpty(CurrentText) = False Then
                            offset = 0
                        End If
                        searcher.StartOffset = offset


                    End If
                End If

                'Fileendeprüfung
                If indexOfStartFile = IndexOfCurrentFile Then
                    result = searcher.Find(options, offset)
                    ende = True
                End If
            End If
        Loop Until ende
        'file_searche_2

        If result.Success Then
            ' Remembers the hit so the Find overload without an offset can continue after it.
            indexOfLastFile = IndexOfCurrentFile
            lastFoundOffset = result.Offset
            lastFoundLength = result.Text.Length
        End If

        Return result
    End Function

    ''' <summary>
    ''' Findet das nächste Vorkommen des Suchstrings. Für die Startposition wird der zuletzt gefunden Offset + Länge verwendet.
    ''' </summary>
    ''' <remarks>Es wird überprüft ob am Start der Suche begonnen wird, um sich über mehrere Dateien verteilen zu können.</remarks>
    Public Function Find(ByVal Options As Bridalio.[Shared].BxFindReplaceOptions) As Bridalio.[Shared].BxFindReplaceResult Implements Bridalio.[Shared].ISupportTextSearch.Find
        ' Downward search continues behind the last hit, upward search from its start. Example:
        ' hit at 40 with length 5 means the next downward search starts at 45.
        Dim offset As Long
        If Options.SearchUp Then
            offset = lastFoundOffset
        Else
            offset = lastFoundOffset + lastFoundLength
        End If
        Return Find(Options, offset)
    End Function

#Region "Index Randverhalten"
    ' Die Dateiliste stellt einfach die eingetragenen Datein hintereinander. 
    ' Als Anfang der Liste kann man also immer 0 betrachten. Als Ende die
    ' Anzahl der eingetragenen Dateien.

    ''' <summary>
    ''' Inkementiert den aktuellen Indexwert. Geht der Wert über das Ende der Dateiliste hinaus bekommt er den Wert 0.
    ''' </summary>
    ''' <returns>Wenn das Ende der Liste erreicht ist wird der Wert false zurückgegeben. Solange die Startposition noch nicht erreicht ist true.</returns>
    ''' <remarks>"file_selbst" (Ende)</remarks>
    Private Function IncrementIndex() As Boolean
        IndexOfCurrentFile += 1
        If IndexOfCurrentFile >= ListOfSystemFiles.Count Then 'Randüberschreitung
            IndexOfCurrentFile = 0
        End If

        If IndexOfCurrentFile = indexOfStartFile Then ' Alle Dateien einmal durchsucht
            Return False
        End If
        Return True 'continue
    End Function

    ''' <summary>
    ''' Dekrementiert den aktuellen Indexwert. Geht der Wert unter 0  hinaus bekommt er den Wert an der Stelle Anzahl der Dateien - 1.
    ''' </summary>
    ''' <returns>Wenn das Ende der Liste erreicht ist wird der Wert false zurückgegeben. Solange die Startposition noch nicht erreicht ist true.</returns>
    ''' <remarks>"file_selbst" (Anfang)</remarks>
    Private Function DecrementIndex() As Boolean
        IndexOfCurrentFile -= 1
        If IndexOfCurrentFile < 0 Then 'Randüberschreitung
            IndexOfCurrentFile = ListOfSystemFiles.Count - 1
        End If


        If IndexOfCurrentFile = indexOfStartFile Then ' Alle Dateien einmal durchsucht
            Return False
        End If
        Return True 'continue
    End Function
#End Region

    Public Function Replace(ByVal options As Bridalio.[Shared].BxFindReplaceOptions, ByVal offset As Long) As Bridalio.[Shared].BxFindReplaceResult Implements Bridalio.[Shared].ISupportTextSearch.Replace
        Throw New NotSupportedException("Noch nicht implementiert")
    End Function
    Private Function Replace1(ByVal options As Bridalio.[Shared].BxFindReplaceOptions, ByVal offset As Integer) As Bridalio.[Shared].BxFindReplaceResult Implements Bridalio.[Shared].ISupportTextSearch.Replace
        Return Replace(options, offset)
    End Function
    Public Function ReplaceAll(ByVal options As Bridalio.[Shared].BxFindReplaceOptions) As Integer Implements Bridalio.[Shared].ISupportTextSearch.ReplaceAll
        Return 0
    End Function

    Public Function ReplaceNext(ByVal Options As Bridalio.[Shared].BxFindReplaceOptions) As Bridalio.[Shared].BxFindReplaceResult Implements Bridalio.[Shared].ISupportTextSearch.ReplaceNext
        Throw New NotSupportedException("Noch nicht implementiert")
    End Function

    ''' <summary>
    ''' Löst den Event-Delegat aus.
    ''' </summary>
    Protected Overridable Sub OnRequestTextOfFile(ByVal e As GetTextEventArgs)
        ' Handlers may set e.Text to supply the contents of an open editor. Without handlers the
        ' file is read from disk.
        RaiseEvent RequestTextOfFile(Me, e)
    End Sub
End Class
End Namespace
