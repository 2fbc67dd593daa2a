Option Explicit On
Option Strict On
Option Infer Off

Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports Bridalio.Compiler.AST
Imports Bridalio.Compiler.Parser
Imports Bridalio.Shared.Text


''' <summary>
''' Dies ist die Hauptklasse der Bridalio Compiler, sie verbindet alle teilkomponenten 
''' zu einem kompilierbaren System.
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class BxCompiler

#Region " Singleton "

    ''' <summary>
    ''' Der Singleton des compilers, alle zugriffe laufen stets immer
    ''' über diese instanz des compilers.
    ''' </summary>
    ''' <remarks></remarks>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Shared m_singleton As New BxCompiler

    ''' <summary>
    ''' Das Stammverzeichnis des Projekts.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const ProjectRootfolder As String = "c:\Users\Bridalio\Documents\Work\Bridalio.Compiler\trunk\"

    ''' <summary>
    ''' Der Standardcontstructor.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub New()
        ' The grammar is located and loaded first. A failed lookup therefore shows its message
        ' box during construction, before the error list and preprocessor exist.
        Me.Parser = New BxBaseParser(GetGrammarFilePath())
        m_errorList = New BxCompilerErrorList
        m_preprocessor = New BxPreprocessor
    End Sub

    ''' <summary>
    ''' Dies ist der Singleton des Bridalio Compiler
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property Singleton() As BxCompiler
        Get
            ' The instance is built with the private constructor, so first use of the
            ' singleton loads the grammar. Every shared Add helper below goes through this
            ' instance.
            Return m_singleton
        End Get
    End Property

#End Region

#Region " Little Helpers "

    ''' <summary>
    ''' Fügt einen Errorcode hinzu.
    ''' </summary>
    ''' <param name="id">Der Errorcode</param>
    ''' <param name="errorToken">Der Tokoen</param>
    ''' <remarks></remarks>
    Public Shared Sub AddError(ByVal id As BxErrorID, ByVal errorToken As BxToken)
        ' Errors, warnings and messages differ only in the BxErrorType passed on. All of them
        ' land in the singleton's list, whichever instance is compiling.
        Singleton.ErrorList.Add(CInt(id), errorToken, BxErrorType.Error)
    End Sub

    ''' <summary>
    ''' Fügt einen Warnung hinzu.
    ''' </summary>
    ''' <param name="id">Der Warnung</param>
    ''' <param name="errorToken">Der Tokoen</param>
    ''' <remarks></remarks>
    Public Shared Sub AddWarning(ByVal id As BxErrorID, ByVal errorToken As BxToken)
        Singleton.ErrorList.Add(CInt(id), errorToken, BxErrorType.Warning)
    End Sub

    ''' <summary>
    ''' Fügt eine Meldung hinzu.
    ''' </summary>
    ''' <param name="id">Der Nachricht</param>
    ''' <param name="errorToken">Der Tokoen</param>
    ''' <remarks></remarks>
    Public Shared Sub AddMessage(ByVal id As BxErrorID, ByVal errorToken As BxToken)
        Singleton.ErrorList.Add(CInt(id), errorToken, BxErrorType.Message)
    End Sub

    ''' <summary>
    ''' Fügt ein Error hinzu.
    ''' </summary>
    ''' <param name="errorText">Der Fehlertext</param>
    ''' <param name="errorToken">Der Tokoen</param>
    ''' <remarks></remarks>
    Public Shared Sub AddError(ByVal errorText As String, ByVal errorToken As BxToken)
        Singleton.ErrorList.Add(errorText, errorToken, BxErrorType.Error)
    End Sub

    Public Shared Sub AddError(ByVal msg As String, ByVal span As BxRawTextSpan)
        ' Position comes from the span's file, line and column rather than from a token.
        Singleton.ErrorList.Add(New BxCompilerErrorItem(msg, span.FilePath, span.LineNumber, span.ColumnNumber, BxErrorType.Error))
    End Sub

    ''' <summary>
    ''' Fügt ein Warnung hinzu.
    ''' </summary>
    ''' <param name="errorText">Der Fehlertext</param>
    ''' <param name="errorToken">Der Tokoen</param>
    ''' <remarks></remarks>
    Public Shared Sub AddWarning(ByVal errorText As String, ByVal errorToken As BxToken)
        Singleton.ErrorList.Add(errorText, errorToken, BxErrorType.Warning)
    End Sub

    ''' <summary>
    ''' Fügt ein Error hinzu.
    ''' </summary>
    ''' <param name="id">Der Fehlercode</param>
    ''' <param name="errorToken">Das Token</param>
    ''' <param name="errorType">Der Fehlertyp</param>
    ''' <remarks></remarks>
    Public Shared Sub AddError(ByVal id As BxErrorID, _
                                    ByVal errorToken As BxToken, _
                                    ByVal errorType As BxErrorType, _
                                    ByVal x As String)
        ' Unlike the other overloads, the caller chooses the error type and passes an extra
        ' text along.
        Singleton.ErrorList.Add(id, errorToken, errorType, x)
    End Sub

    Private Shared Function GetGrammarFilePath() As String

        Dim txt As String = "Compiled.egt"
        ' The relative name is tried first, so it resolves against the current working
        ' directory and not the startup folder.
        Try
            If File.Exists(txt) Then
                Return txt
            End If

            txt = Application.StartupPath
            txt = txt.Substring(0, txt.LastIndexOf(Path.DirectorySeparatorChar))
            txt = txt.Substring(0, txt.LastIndexOf(Path.DirectorySeparatorChar))
            txt = txt.Substring(0, txt.LastIndexOf(Path.DirectorySeparatorChar))
            txt = txt.Substring(0, txt.LastIndexOf(Path.DirectorySeparatorChar))
            txt = txt.Substring(0, txt.LastIndexOf(Path.DirectorySeparatorChar))
            txt &= Path.DirectorySeparatorChar & "Compiled.egt"

            If Not File.Exists(txt) Then
                Throw New FileNotFoundException("Die Grammatik konnte nicht geladen werden! Bitte überprüfen Sie den Dateisystem von ""Compiler.egt"".", "Compiled.egt")
            End If
        Catch ex As Exception
            ' Any failure, including the missing file, only shows a critical message box. The
            ' function then falls through and returns the last value of txt, so the parser
            ' constructor always receives a path.
            MsgBox("Die Grammatik konnte noch ein anderer Fehler konnte nicht geladen werden!", MsgBoxStyle.Critical, "Error")
        End Try
        Return txt
    End Function

#End Region

#Region " Einstellungen "

    ''' <summary>
    ''' Gibt an ob der Compiler einen präprozessorausdruck pregenerieren soll.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_preprocessOnly As Boolean

    ''' <summary>
    ''' Gibt an ob der Compiler immer einen prärozessorausdruck ausgeben soll.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_preprocessorOutput As Boolean

    ''' <summary>
    ''' Gibt an ob der Compiler die Dump datei ausgabe soll.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_defineDump As Boolean

    ''' <summary>
    ''' Gibt an ob der Compiler die erkannten syntax dumpen soll.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_goldparserDump As Boolean

    ''' <summary>
    ''' Gibt an ob der Compiler eine Objektdatei generiert.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_objectFile As Boolean = True

    ''' <summary>
    ''' Wird ausgelöst sobald sich der debug-modus verändert.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event DebugChanged As EventHandler

#End Region

#Region " Information Properties "

    ''' <summary>
    ''' Gibt an oder legt fest ob der Compiler eine Ausgabe von Syntax erzeugen soll.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GoldparserDump() As Boolean
        Get
            Return m_goldparserDump
        End Get
        Set(ByVal value As Boolean)
            m_goldparserDump = value
        End Set
    End Property

    ''' <summary>
    ''' Gibt an oder legt fest ob der Compiler eine ausgabe erzeugen soll.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ObjectFile() As Boolean
        Get
            Return m_objectFile
        End Get
        Set(ByVal value As Boolean)
            m_objectFile = value
        End Set
    End Property

    ''' <summary>
    ''' Gibt die Pfad der ausgabedatei an.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ObjectFilePath() As String
        Get
            Return m_objectFilePath
        End Get
    End Property

    ''' <summary>
    ''' Gibt den Präsprocessor des systems zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Preprocessor() As BxPreprocessor
        Get
            Return m_preprocessor
        End Get
    End Property

    ''' <summary>
    ''' Gibt an oder legt fest ob der Preprocessor nur ausgeführt wird.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PreprocessOnly() As Boolean
        Get
            Return m_preprocessOnly
        End Get
        Set(ByVal value As Boolean)
            m_preprocessOnly = value
        End Set
    End Property

    ''' <summary>
    ''' Gibt an oder legt fest ob die Ausgabe endgültig in eine Datei
    ''' gespeichert werden soll.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PreprocessorOutput() As Boolean
        Get
            Return m_preprocessorOutput
        End Get
        Set(ByVal value As Boolean)
            m_preprocessorOutput = value
        End Set
    End Property

    ''' <summary>
    ''' Gibt an oder legt fest ob die Ausgabe endgültig in eine Datei
    ''' gespeichert werden soll.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DefineDump() As Boolean
        Get
            Return m_defineDump
        End Get
        Set(ByVal value As Boolean)
            m_defineDump = value
        End Set
    End Property

#End Region

#Region " Timing Properties "

    ''' <summary>
    ''' Gibt die Zeitspanne an, die für die Vorverarbeitung (PrepProcessing)
    ''' notwendig war.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LastPreprocessorTime() As TimeSpan
        Get
            Return m_lastPreprocessorTime
        End Get
    End Property

    ''' <summary>
    ''' Gibt die Zeitspanne an, die für die Erstellung des Abstrakte Syntaxbaum
    ''' Parsingnbaums) des letzten Compilerlaufs benötigt wurde.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LastAstCreationTime() As TimeSpan
        Get
            Return m_lastAstCreationTime
        End Get
    End Property

    ''' <summary>
    ''' Gibt die Zeitspanne an, die für die Syntaxerstellung (Syntaxanalysis)
    ''' des letzten Compilerlaufs benötigt wurde.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LastParseTime() As TimeSpan
        Get
            Return m_lastParseTime
        End Get
    End Property

    ''' <summary>
    ''' Gibt die Zeitspanne an, die für die Ausgabegenerierung (P-Code)
    ''' des letzten Compilerlaufs benötigt wurde.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LastOutputTime() As TimeSpan
        Get
            ' Not cleared by Reset. It reports what the backend recorded for its last output,
            ' which can belong to an earlier run when no object file was written this time.
            Return m_backend.ProcessTimeSpan
        End Get
    End Property

#End Region

#Region " Verwaltung "

    ''' <summary>
    ''' Gibt an ob der Compiler momentan den Parsingprozess 
    ''' durchführende ist.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_isParsing As Boolean

    ''' <summary>
    ''' Gibt an ob der Compiler momentan beschäftigt ist oder nicht.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend ReadOnly Property IsParsing() As Boolean
        Get
            Return m_isParsing
        End Get
    End Property

    ''' <summary>
    ''' Dies sind die inklussive verzeichnisse die für das includieren verwendet werden.
    ''' </summary>
    ''' <remarks></remarks>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private m_additionalIncludeDirectories As New StringCollection

    ''' <summary>
    ''' Dies sind die inklussive verzeichnisse die für das includieren verwendet werden.
    ''' </summary>
    Public ReadOnly Property AdditionalIncludeDirectories() As StringCollection
        Get
            Return m_additionalIncludeDirectories
        End Get
    End Property


    ''' <summary>
    ''' Gibt an oder legt fest ob der Compiler im Debug-Modus arbeiten soll.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Debug() As Boolean
        Get
            Return m_debug
        End Get
        Set(ByVal value As Boolean)
            ' The event fires only on an actual change. The initial value is True.
            If m_debug <> value Then
                m_debug = value
                RaiseEvent DebugChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gibt an ob sich das Programm im Debug-Modus befindet.
    ''' </summary>
    ''' <remarks></remarks>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private m_debug As Boolean = True

    ''' <summary>
    ''' Gibt den Memory Manager an, welcher die nummerirung im speicher
    ''' durchführt.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend ReadOnly Property MemoryManager() As MemoryManagementBase
        Get
            Return m_memoryManager
        End Get
    End Property

#End Region

#Region " Parser System "

    ''' <summary>
    ''' Dieser Parser wird zum parsen der Eingabe verwendet.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Parser As BxBaseParser

    ''' <summary>
    ''' Gibt den erstellten Syntaxbaum zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ParseTree() As CalleVioReduction
        <DebuggerStepThrough()> _
        Get
            Return m_parseTree
        End Get
    End Property

    ''' <summary>
    ''' Enthält den Parsintree der Kompilierten datei, bzw. der
    ''' Einheit.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_parseTree As CalleVioReduction

    Public ReadOnly Property AbstractSyntaxTree() As BxAstTranslationUnit
        Get
            Return m_abstractSyntaxTree
        End Get
    End Property

    ''' <summary>
    ''' Enthält den Abstrakten Syntaxbaum der Kompilierten datei, bzw. der
    ''' Einheit.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_abstractSyntaxTree As BxAstTranslationUnit


#End Region

#Region " ErrorLogging "

    ''' <summary>
    ''' Enthält alle Fehler welche beim kompilieren 
    ''' aufgetreten sind.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ErrorList() As BxCompilerErrorList
        <DebuggerStepThrough()> _
        Get
            Return m_errorList
        End Get
    End Property

    ''' <summary>
    ''' Enthält alle Fehler welche beim kompilieren 
    ''' aufgetreten sind.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_errorList As BxCompilerErrorList

#End Region

#Region " Compiler Core "

    ''' <summary>
    ''' Gibt an ob sich der Compiler im Parsingprozess befindet.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsBusy() As Boolean
        <DebuggerStepThrough()> _
        Get
            Return m_isBusy
        End Get
    End Property

    ''' <summary>
    ''' Gibt an ob sich der Compiler momentan im Parsingprozess befindet.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_isBusy As Boolean

#End Region

#Region " Compiler Execution "

    ''' <summary>
    ''' Erstellt nur den Syntaxbaum und wertet die Syntax aus (Halb-Syntax analyse).
    ''' </summary>
    ''' <param name="filepath">Die Datei welche eingelesen werden soll.</param>
    ''' <param name="filecontent">Der Inhalt der Datei.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateAbstractSyntaxTree(ByVal filepath As String, ByVal filecontent As String) As BxAstTranslationUnit
        ' This is a separate instance with its own parser, error list and preprocessor, so the
        ' singleton's state is left untouched. Errors reported through the shared Add helpers
        ' still go to the singleton's list, not to this instance's.
        Dim compiler As New BxCompiler()
        compiler.PreprocessorOutput = False
        compiler.DefineDump = False
        compiler.ObjectFile = False
        ' With ObjectFile off, Run stops after CreateAst, so no .omf file is written.
        ' PreprocessOnly keeps its default of False, so parsing does take place.
        compiler.Run(filepath, filecontent)
        Return compiler.AbstractSyntaxTree
    End Function

#End Region

#Region " Debugging "

    ''' <summary>
    ''' Aktualisiert die Eingabedaten durch
    ''' den PP_DUMP (Preprozessordebugging).
    ''' </summary>
    ''' <param name="input">Der Text asl Eingabe enthält.</param>
    ''' <remarks></remarks>
    Private Sub Preprocess(ByVal input As String)
        Dim startTime As DateTime = Now

        m_tokenQueue = m_preprocessor.ProcessInput(m_filePath, input)
        m_lastPreprocessorTime = Now.Subtract(startTime)
        ' The time is taken right after ProcessInput, so writing the optional dumps below is
        ' not included.
        Console.WriteLine("Eingabeverarbeitung in " & m_lastPreprocessorTime.TotalMilliseconds & " Millisekunden durchgeführt.")


        If m_preprocessorOutput Then
            ' Dumps are written only after ProcessInput, because LastTextOutput and the define
            ' dump read the state it left behind. For example, "C:\src\main.c" gives
            ' "C:\src\main.pdump".
            Dim preprocessorDumpPath As String = Path.ChangeExtension(m_filePath, ".pdump")

            If File.Exists(preprocessorDumpPath) Then
                File.Delete(preprocessorDumpPath)
            End If

            File.WriteAllText(preprocessorDumpPath, m_preprocessor.LastTextOutput)
        End If

        If m_defineDump Then
            ' Same placement next to the source, for example "C:\src\main.ddump".
            Dim defineDumpPath As String = Path.ChangeExtension(m_filePath, ".ddump")

            If File.Exists(defineDumpPath) Then
                File.Delete(defineDumpPath)
            End If

            File.WriteAllText(defineDumpPath, m_preprocessor.DumpDebugInformations())
        End If
    End Sub

#End Region

#Region " Komponennten Initialisierung "

    ''' <summary>
    ''' Startet die eigentliche Kompilierungsphase.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Parse()
        Dim startTime As DateTime = Now

        ' The Finally clears IsParsing even when CreateParseTree throws. In that case the
        ' exception propagates and LastParseTime is not updated.
        m_isParsing = True
        Try
            m_parseTree = Me.Parser.CreateParseTree(m_tokenQueue)

            'Überprüfen ob die Dump Option aktiviert ist.
            If m_goldparserDump AndAlso m_parseTree IsNot Nothing Then
                Dim syntaxDumpPath As String = Path.ChangeExtension(m_filePath, ".syntaxdump")

                If File.Exists(syntaxDumpPath) Then
                    File.Delete(syntaxDumpPath)
                End If

                Dim builder As New StringBuilder
                builder.AppendLine(New String("-"c, 80))
                builder.AppendLine("Bridalio Syntax Tree")
                builder.AppendLine(New String("-"c, 80))
                builder.Append(m_parseTree.GetDump())

                File.WriteAllText(syntaxDumpPath, builder.ToString())
            End If
        Finally
            m_isParsing = False
        End Try

        ' Unlike the preprocessor timing, this includes writing the optional syntax dump.
        m_lastParseTime = Now.Subtract(startTime)
        Console.WriteLine("Syntaxanalyse in " & m_lastParseTime.TotalMilliseconds & " Millisekunden durchgeführt.")

    End Sub

    Private Sub CreateAst()
        ' Without a parse tree there is no AST creation and no validation.
        If m_parseTree Is Nothing Then
            Return
        End If

        Dim startTime As DateTime = Now
        Dim creator As BxAstCreator
        creator = New BxAstCreator(m_filePath)
        m_parseTree.Visit(creator)
        m_abstractSyntaxTree = creator.TranslationUnit
        ' Measured before validation, so the validation time is not included.
        m_lastAstCreationTime = Now.Subtract(startTime)
        Console.WriteLine("AST generation in " & m_lastAstCreationTime.TotalMilliseconds & " Millisekunden durchgeführt.")

        'Syntaxüberprüfung durchführen.
        BxAstValidation.Validate()
    End Sub

    Private Sub CreateObjectFile()
        ' Without an AST no object file is written, and ObjectFilePath stays Nothing from
        ' Reset.
        If (m_abstractSyntaxTree Is Nothing) Then
            Return
        End If

        ' The path is stored before the backend runs, so ObjectFilePath is set even if
        ' CreateOutput throws. For example, "C:\src\main.c" gives "C:\src\main.omf".
        m_objectFilePath = Path.ChangeExtension(m_filePath, ".omf")
        m_backend.CreateOutput(m_abstractSyntaxTree, m_objectFilePath)
    End Sub

#End Region

#Region " Run System "

    ''' <summary>
    ''' Kompiliert die datei.
    ''' </summary>
    ''' <param name="filePath">Der dateiname.</param>
    ''' <remarks></remarks>
    Public Sub Run(ByVal filePath As String)

        ' Nothing throws here. A path that does not exist is ignored further down, and no
        ' phase runs.
        If (filePath Is Nothing) Then
            Throw New ArgumentNullException("filePath")
        End If

        'Überprüfen ob die datei existiert.
        If File.Exists(filePath) Then
            ' Made absolute so that every dump and the .omf file land beside the source,
            ' whatever the working directory is.
            filePath = Path.GetFullPath(filePath)

            Dim input As String = File.ReadAllText(filePath)
            Run(filePath, input)
        End If

    End Sub

    ''' <summary>
    ''' Kompiliert den übergebenen code.
    ''' </summary>
    ''' <param name="filePath">Der Dateiname.</param>
    ''' <param name="input">Der Eingabecode.</param>
    ''' <remarks></remarks>
    Public Sub Run(ByVal filePath As String, ByVal input As String)
        If Me.IsBusy Then
            Throw New OperationCanceledException("bereits aktiv!")
        End If

        Try
            ' Set inside the Try so that the Finally clears it even when a phase throws. A
            ' second Run while one is active throws OperationCanceledException instead of
            ' starting.
            m_isBusy = True
            ' Must be set before Reset and Preprocess, because the preprocessor input and
            ' every dump and output path are derived from it.
            m_filePath = filePath

            'Zurücksetzen des Modules.
            Reset()

            'Preprocessing der Eingabe und Erstellen
            'des Tokens.
            Preprocess(input)

            ' Exit Sub inside the Try still runs the Finally, so IsBusy is cleared. ParseTree
            ' stays at CalleVioReduction.Empty from Reset, and no AST or object file is
            ' produced.
            If (m_preprocessOnly) Then Exit Sub

            'Kompilerstart.
            Parse()

            'Abstrakten Syntaxbaum generieren
            CreateAst()

            If Not ObjectFile Then
                Return
            End If

            CreateObjectFile()
        Finally
            m_isBusy = False
        End Try

    End Sub

    ''' <summary>
    ''' Resettet die Compiler darstellung in den orginalzustand.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Reset()
        ' Empty rather than Nothing, so ParseTree is not Nothing after a preprocess-only run.
        m_parseTree = CalleVioReduction.Empty
        ' The tree of the previous run is dropped too, so a run whose parse fails writes no object
        ' file from it.
        m_abstractSyntaxTree = Nothing
        ' Errors from the previous run are dropped at the start of every Run.
        m_errorList.Clear()
        m_objectFilePath = Nothing
        ' MinValue marks a phase that has not run since the reset. After a preprocess-only
        ' run, the parse and AST times still read MinValue.
        m_lastPreprocessorTime = TimeSpan.MinValue
        m_lastParseTime = TimeSpan.MinValue
        m_lastAstCreationTime = TimeSpan.MinValue
    End Sub

#End Region

#Region " Compiler Ausgabe "

    ''' <summary>
    ''' Enhält den Pfad der ausgabedatei.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_objectFilePath As String

    ''' <summary>
    ''' Enhält das Zielmodell für den backend compiler.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_backend As IBxCompilerBackend = New BxOmf51Backend

    ''' <summary>
    ''' Enthält den Memorymanager welcher für die Speicherverwaltung der Konstanten Datenbereiche verwendet wird.
    ''' </summary>
    Private m_memoryManager As MemoryManagementBase = New MCS51Tiny

#End Region

#Region " Präprozessor and Lexer "

    ''' <summary>
    ''' Dieser Präprozessor bereitet den eigentlichen quellcode vor.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_preprocessor As BxPreprocessor

    ''' <summary>
    ''' Enthält das Ende Preprocessing des Quellcodes.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_tokenQueue As BxTokenQueue

    ''' <summary>
    ''' Enthält den Namen der aktuellen kompilierenden Datei.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_filePath As String

    ''' <summary>
    ''' Enthält die zuletzt verarbeitete Zeitspanne im Präprozessor.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_lastPreprocessorTime As TimeSpan

    ''' <summary>
    ''' Enthält die zuletzt benötigte Zeitspanne für die Syntaxanalyse.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_lastParseTime As TimeSpan

    ''' <summary>
    ''' Enthält die zuletzt benötigte Zeitspanne für die Erstellung des Abstrakten Syntaxbaums.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_lastAstCreationTime As TimeSpan

#End Region


End Class
