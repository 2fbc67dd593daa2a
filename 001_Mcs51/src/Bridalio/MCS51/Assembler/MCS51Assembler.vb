#Region "Using"

Imports System.ComponentModel
Imports SymbolEntries

#End Region

Namespace Bridalio.MCS51.Assembler

''' <summary>
''' Representation of a MCS51-Assembler.
''' The Syntax is adapted to the Franklin-Syntax
''' </summary>
''' <remarks>
''' The Assembler accept only one file (the main file). Of course, you can can you da preprocessor statement INCLUDE and LIB to include other source files or a library.
''' </remarks>
''' <example>
''' Imports System
''' Imports System.IO
''' Imports System.Text
''' Imports Bridalio.MCS51.Assembler
''' 
''' Namespace HelloWorldExample
''' 
'''     Class cHelloExample
'''       Shared Sub Main(args As [String]())
'''         Console.WriteLine("Bts52 Assembler Test!")
'''         
'''         'make a new instance of the assembler
'''         Dim asm As New MCS51Assembler
'''         'start the build process 
'''         Dim result As MCS51AssemblerOutput = asm.StartSync("C:\Test.asm", 0, &H800, False)
'''         
'''         Console.WriteLine(result.ToString())
'''         Console.ReadLine()	
'''       End Sub
'''     End Class
'''   End Namespace
''' </example>
Public Class MCS51Assembler

#Region "Events: RequestFile"
    ''' <summary>
    ''' Eventhandler for <see cref="MCS51Assembler.RequestFile" />.
    ''' </summary>
    ''' <remarks></remarks>
    <CLSCompliant(False)> _
    Public Event RequestFile As EventHandler(Of BxPreprocessorRequestOfFileEventArgs)
    ''' <summary>
    ''' Eventhandler for <see cref="MCS51Assembler.RequestFileFromAnotherThread" />.
    ''' </summary>
    ''' <remarks></remarks>
    <CLSCompliant(False)> _
    Public Event RequestFileFromAnotherThread As EventHandler(Of BxPreprocessorRequestOfFileEventArgs)

#End Region

#Region "Events: AssemblerStarted"

    ''' <summary>
    ''' Is raised when the Assembler is started
    ''' </summary>
    Public Event AssemblerStarted As EventHandler(Of EventArgs)

#End Region

#Region "Events: AssemblerCompleted"

    ''' <summary>
    ''' Is raised if the assembleing is finished.
    ''' </summary>
    Public Event AssemblerCompleted As EventHandler(Of AssemblerCompleteEventArgs)

#End Region

#Region "Events: AssemblerReportProgress"

    ''' <summary>
    ''' Is raised if the assembleing process reports a new progress information.
    ''' </summary>
    Public Event AssemblerReportProgress As EventHandler(Of AssemblerMessageEventArgs)

#End Region

#Region "Properties"

    ''' <summary>
    ''' Gets a value that indicates whether the MCS51Assembler is still processing an asynchronous operation
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property IsBusy() As Boolean
        <DebuggerStepThrough()> Get
            ' This follows the worker itself, not backgroundRunning, so it can stay True after
            ' Cancel until DoWork has returned.
            Return Me.backgroundWorker.IsBusy
        End Get
    End Property

#End Region

#Region "Variables"

    'is true, if the assembleing process is running currently
    Private backgroundRunning As Boolean

    'instance of a BackgroundWorker for async assembleing
    Private WithEvents backgroundWorker As New BackgroundWorker

#End Region

#Region "Constructor"

    ''' <summary>
    ''' New Instance of <see cref="MCS51Assembler" />
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        'setup the background worker
        Me.backgroundWorker.WorkerReportsProgress = True
        ' Both must stay enabled, because ReportProgress and CancelAsync throw
        ' InvalidOperationException on a worker that does not support them.
        Me.backgroundWorker.WorkerSupportsCancellation = True
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' The background processing
    ''' </summary>
    ''' <param name="sender">The sender object. This object should be an instance of <see cref="BackgroundWorker" /></param>
    ''' <param name="e">eventArgs with the entry file and output directory. This object must be of type <see cref="SymbolEntry" />.</param>
    ''' <remarks>This method "fires" the completion event then the assembleing proccess is finished.</remarks>
    Private Sub backgroundWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles backgroundWorker.DoWork

        'checks the sender object
        If sender Is Nothing Then
            ' Exceptions thrown in DoWork do not reach the caller of Start; the worker hands them
            ' to RunWorkerCompleted as e.Error.
            Throw New ArgumentNullException("sender")
        End If
        If e Is Nothing Then
            Throw New ArgumentNullException("e")
        End If

        'cast the sender object to backgroundworker
        Dim worker As BackgroundWorker = TryCast(sender, BackgroundWorker)
        If worker Is Nothing Then
            Throw New ArgumentException("Invalid Worker")
        End If

        'cast the argument of this thread to a SymbolEntry-Object
        Dim env As SymbolEntry = TryCast(e.Argument, SymbolEntry)
        ' The argument must be the SymbolEntry packed by Start. Value is read as the entry file,
        ' Line and Column as the lower and upper bound, and IsEnabled as the preprocessor-output
        ' flag.
        If (env Is Nothing) Then
            Throw New ArgumentException("Invalid argument.")
        End If

        'create a new Preprocessor
        Dim pPreprocessor As New BxPreprocessor()
        'Attache the EventHanlder
        AddHandler pPreprocessor.RequestOfFile, AddressOf Me.OnRequestFileFromAnotherThread
        'create a new code Generator
        Dim pCodeGenerator As New CodeGenerator(env.Line, env.Column)

        'clear the status message
        worker.ReportProgress(0, "")

        'start the assembler process
        'report the starttime
        worker.ReportProgress(1, String.Format(Bridalio.Localizer.StringProvider.Strings.Assembler.AssemblerStartMessage, Now.ToLongTimeString(), System.IO.Path.GetFileName(env.Value), env.Line.ToString("X4") & " - " & env.Column.ToString("X4")))

        'check if the assembler has access to the entry file,
        'if the file is not accessible, the assembleing is canceled
        If Not System.IO.File.Exists(env.Value) Then
            ' The entry file is missing or not accessible, so no stage runs. The result holds an
            ' empty segment within the requested bounds and a single error for that file.
            Dim err As New BxAssemblerErrorList()
            Dim msg As String
            msg = Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError017
            err.Add(env.Value, 0, 0, msg)
            e.Result = New MCS51AssemblerOutput(New CodeSegment(env.Line, env.Column), _
                                             New Hashtable(), _
                                             New DebugInfoCollection(), _
                                             err, _
                                             String.Empty, _
                                             New Dictionary(Of Integer, Integer), _
                                             Nothing)
            ' e.Result is set before leaving, so RunWorkerCompleted still receives an output. On
            ' this path no progress is reported past 1.
            Exit Sub
        End If

        'assemble all files to a complete program
        Dim pBeginTime As DateTime = Now()
        Dim pAssembleTime As DateTime = Now()
        Dim pPreprocessorFormat As String = Bridalio.Localizer.StringProvider.Strings.Assembler.BuildMessages.PreprocessorFinished
        Dim pParserFormat As String = Bridalio.Localizer.StringProvider.Strings.Assembler.BuildMessages.ParserFinished
        Dim pCodeGeneratorFormat As String = Bridalio.Localizer.StringProvider.Strings.Assembler.BuildMessages.CodeGeneratorFinished

        Dim pPreprocessorResult As PreprocessorOutput
        Dim pParser As BxMCS51Parser
        Dim pParserResult As ParserOutput
        Dim pCodeGeneratorResult As MCS51AssemblerOutput

        Dim pTimeDiff As TimeSpan

        'start preprocessing
        pPreprocessorResult = pPreprocessor.Start(env.Value, env.IsEnabled)
        pTimeDiff = Now.Subtract(pAssembleTime)
        ' The progress values 33, 66, 99 and 100 mark stage ends only. The ProgressChanged handler
        ' passes on just the message text.
        worker.ReportProgress(33, String.Format(pPreprocessorFormat, pPreprocessorResult.ProcessedLines, pTimeDiff.TotalSeconds))
        If worker.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        'start the parser process
        pAssembleTime = Now
        pParser = New BxMCS51Parser(pPreprocessorResult)
        pParserResult = pParser.Parse()
        pTimeDiff = Now.Subtract(pAssembleTime)
        worker.ReportProgress(66, String.Format(pParserFormat, pTimeDiff.TotalSeconds))
        If worker.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        'start the code generator
        pAssembleTime = Now
        pCodeGeneratorResult = pCodeGenerator.GenerateCode(pParserResult)

        Dim pPPF As New System.Text.StringBuilder
        ' ReadLine returns Nothing after the last line, which ends the loop below.
        Dim pPPS As New System.IO.StringReader(pPreprocessorResult.Source)
        Dim pPPL As String = pPPS.ReadLine()
        ' z counts every line of the preprocessed source, including skipped "#" lines. This keeps
        ' it equal to the index GetFileInfo expects.
        Dim z As Integer = 0
        While pPPL IsNot Nothing

            'Skip Systen Line (that generate from the preprocessor inernaly
            If Not pPPL.StartsWith("#") Then
                ' The listing line is built from the original file and line number. For example,
                ' it becomes "C:\Test.asm(12) : MOV A,#1".
                Dim I As LineFileInfo = pPreprocessorResult.GetFileInfo(z)
                'the following code lines are for debugging prpose:
                '########
                If pPPL.EndsWith("CLR A") AndAlso System.Diagnostics.Debugger.IsAttached Then
                    System.Diagnostics.Debugger.Break()
                End If
                '########
                pPPF.AppendLine(String.Format("{0}({1:d}) : {2}", I.FilePath, I.FileLineNumber, pPPL))
            End If

            pPPL = pPPS.ReadLine()
            ' The counter must advance for skipped lines too, or every later line would be mapped
            ' to the wrong source line.
            z += 1
        End While

        Dim pSource As String = pPPF.ToString()

        ' The code generator time also includes building the listing above.
        pTimeDiff = Now.Subtract(pAssembleTime)
        worker.ReportProgress(99, String.Format(pCodeGeneratorFormat, pTimeDiff.TotalSeconds))

        'report the finish time
        pTimeDiff = Now.Subtract(pBeginTime)
        ' The finish message carries the success text, the total seconds since pBeginTime, and the
        ' number of errors.
        worker.ReportProgress(100, String.Format(Bridalio.Localizer.StringProvider.Strings.Assembler.AssemblerFinishMessage, IIf(pCodeGeneratorResult.Success, Bridalio.Localizer.StringProvider.Strings.Common.Success, Bridalio.Localizer.StringProvider.Strings.Common.Failed), pTimeDiff.TotalSeconds, pCodeGeneratorResult.ErrorList.Count))

        'set the result
        e.Result = pCodeGeneratorResult
    End Sub

    ''' <summary>
    '''  When RequestFileFromAnotherThread-Event was raised, it raised to the parent thread
    ''' </summary>
    ''' <param name="sender">Pointer to the sender object.</param>
    ''' <param name="e"><see cref="BxPreprocessorRequestOfFileEventArgs" /> with infos about the file.</param>
    ''' <remarks></remarks>
    Private Sub OnRequestFileFromAnotherThread(sender As Object, e As BxPreprocessorRequestOfFileEventArgs)
        ' This runs on the worker thread. Handlers of RequestFileFromAnotherThread must marshal to
        ' their own thread themselves before touching UI objects.
        RaiseEvent RequestFileFromAnotherThread(Me, e)
    End Sub

    ''' <summary>
    '''  When RequestFile-Event was raised, it raised to the parent thread
    ''' </summary>
    ''' <param name="sender">Pointer to the sender object.</param>
    ''' <param name="e"><see cref="BxPreprocessorRequestOfFileEventArgs" /> with infos about the file.</param>
    ''' <remarks></remarks>
    Private Sub OnRequestFile(sender As Object, e As BxPreprocessorRequestOfFileEventArgs)
        ' This is used only by StartSync, so it is raised on the thread that called StartSync.
        RaiseEvent RequestFile(Me, e)
    End Sub

    ''' <summary>
    ''' If the process completed this function call the assembleingCompleted event.
    ''' </summary>
    ''' <param name="sender">The sender object.</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub backgroundWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles backgroundWorker.RunWorkerCompleted
        Dim pEventArgs As AssemblerCompleteEventArgs
        If e.Error IsNot Nothing Then
            ' A new empty output, so the error is not added to the shared Empty.
            pEventArgs = New AssemblerCompleteEventArgs(New MCS51AssemblerOutput(Nothing, Nothing, Nothing, New BxAssemblerErrorList, String.Empty, New Dictionary(Of Integer, Integer), Nothing))
            pEventArgs.Output.ErrorList.Add("", -1, -1, "Error in Backgroundprocess!")
            ' The error is reported through AssemblerCompleted, and backgroundRunning is cleared.
            backgroundRunning = False
            Me.OnAssembleingCompleted(pEventArgs)
            Return
        End If
        If e.Cancelled Then
            backgroundRunning = False
            Me.OnAssembleingCompleted(New AssemblerCompleteEventArgs(MCS51AssemblerOutput.Empty))
            Return
        End If
        ' DoWork sets e.Result on every path that does not throw or cancel, so the cast gets an
        ' MCS51AssemblerOutput here.
        pEventArgs = New AssemblerCompleteEventArgs(CType(e.Result, MCS51AssemblerOutput))
        ' The flag is cleared before the event is raised, so a completion handler may call Start
        ' again.
        backgroundRunning = False
        'Raise a AssembleCompleted event
        Me.OnAssembleingCompleted(pEventArgs)
    End Sub

    ''' <summary>
    ''' Handle the progress messages and raise an <see cref="MCS51Assembler.AssemblerReportProgress" />-Event
    ''' </summary>
    ''' <param name="sender">Pointer to the sender object.</param>
    ''' <param name="e">ProgressChangedEventArgs</param>
    ''' <remarks></remarks>
    Private Sub backgroundWorker_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles backgroundWorker.ProgressChanged
        ' The percentage is dropped and only the message is forwarded. An empty string clears the
        ' status text.
        Me.OnAssemblerStatusReport(New AssemblerMessageEventArgs(CStr(e.UserState)))
    End Sub

    ''' <summary>
    ''' Starts the assembleing process.
    ''' </summary>
    ''' <param name="entryFilePath">Path to the main/start file.</param>
    ''' <param name="outDir">Path to the directory that will contain all assembler output files.</param>
    ''' <param name="lowerBound">lowerBound of the code.</param>
    ''' <param name="upperBound">upperBound of the code.</param>
    ''' <param name="createPreprocessorOutput">Preprocessed source will be stored in a file.</param>
    ''' <remarks></remarks>
    Public Sub Start(ByVal entryFilePath As String, ByVal outDir As String, ByVal lowerBound As Integer, ByVal upperBound As Integer, ByVal createPreprocessorOutput As Boolean)
        'If the backgroundWorker is doing nothing now, start the assembleing and raise AssembleStarted-Event
        If Not Me.backgroundRunning AndAlso Not Me.backgroundWorker.IsBusy Then
            ' The packing order must match the fields DoWork reads from the SymbolEntry.
            ' RunWorkerAsync throws if the worker is still busy.
            Me.backgroundWorker.RunWorkerAsync(New SymbolEntry(outDir, entryFilePath, lowerBound, upperBound, createPreprocessorOutput))
            ' Start is ignored while this flag is set or the worker is still busy.
            Me.backgroundRunning = True
            Me.OnAssembleingStarted(EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Start the assembleing process and block the parent thread.
    ''' </summary>
    ''' <param name="mainfile">Absolute path to the main file (e.g. C:\Test.asm).</param>
    ''' <param name="lowerBound">lowerBound of the code</param>
    ''' <param name="upperBound">upperBound of the code.</param>
    ''' <param name="createPreprocessorOutputFile">Preprocessed source will be stored in a file.</param>
    ''' <returns><see cref="MCS51AssemblerOutput" /> with more information</returns>
    ''' <remarks></remarks>
    Public Function StartSync(ByVal mainfile As String, ByVal lowerBound As Integer, ByVal upperBound As Integer, ByVal createPreprocessorOutputFile As Boolean) As MCS51AssemblerOutput
        'create a new preprocessor, parser and code generator instance
        Dim pPreprocessor As New BxPreprocessor()
        'attache the EventHandler
        AddHandler pPreprocessor.RequestOfFile, AddressOf Me.OnRequestFile
        ' StartSync raises none of AssemblerStarted, AssemblerReportProgress or
        ' AssemblerCompleted. Only RequestFile is raised, on the calling thread.
        Dim pCodeGen As New CodeGenerator(lowerBound, upperBound)

        If Not System.IO.File.Exists(mainfile) Then
            Dim err As New BxAssemblerErrorList()
            Dim msg As String
            msg = Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError017
            err.Add(mainfile, 0, 0, msg)
            ' The missing-file result matches the one built in DoWork, using the same bounds.
            Return New MCS51AssemblerOutput(New CodeSegment(lowerBound, upperBound), _
                                             New Hashtable(), _
                                             New DebugInfoCollection(), _
                                             err, _
                                             String.Empty, _
                                             New Dictionary(Of Integer, Integer), _
                                             Nothing)
        End If

        'assemble all files to a complete program
        Dim pBeginTime As DateTime = Now()
        Dim pAssembleTime As DateTime = Now()

        'start preprocessing
        Dim pPreprocessorResult As PreprocessorOutput = pPreprocessor.Start(mainfile, createPreprocessorOutputFile)
        Dim pPreprocessorFormat As String = Bridalio.Localizer.StringProvider.Strings.Assembler.BuildMessages.PreprocessorFinished
        Dim pParserFormat As String = Bridalio.Localizer.StringProvider.Strings.Assembler.BuildMessages.ParserFinished
        Dim pCodeGeneratorFormat As String = Bridalio.Localizer.StringProvider.Strings.Assembler.BuildMessages.CodeGeneratorFinished
        Dim pTimeDiff As TimeSpan = Now.Subtract(pAssembleTime)

        'start the parser process
        pAssembleTime = Now()
        Dim pParser As New BxMCS51Parser(pPreprocessorResult)
        Dim pParserResult As ParserOutput = pParser.Parse()
        pTimeDiff = Now.Subtract(pAssembleTime)

        'start the code generator
        Dim pCodeGeneratorResult As MCS51AssemblerOutput
        pAssembleTime = Now
        pCodeGeneratorResult = pCodeGen.GenerateCode(pParserResult)
        pTimeDiff = Now.Subtract(pAssembleTime)

        'report the finish time
        pTimeDiff = Now.Subtract(pBeginTime)

        'return the result
        Return pCodeGeneratorResult
    End Function

    ''' <summary>
    ''' Cancels the asynchron process.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Cancel()
        If Me.backgroundRunning Then
            'Cancel the process
            Me.backgroundWorker.CancelAsync()
            ' Clearing the flag at once does not start a new run before DoWork has returned.
            Me.backgroundRunning = False
        End If
    End Sub

    ''' <summary>
    ''' Fast way to assemble something. Creates the instance of a <see cref="MCS51Assembler" />.
    ''' </summary>
    ''' <param name="aAssemblerFile">Path to the main file (e.g. C:\Test.asm)</param>
    ''' <returns>An instance of <see cref="MCS51AssemblerOutput" />.</returns>
    ''' <remarks></remarks>
    Public Shared Function Assemble(ByVal aAssemblerFile As String) As MCS51AssemblerOutput
        Dim myAssembler As New MCS51Assembler()
        ' &H0 to &HFFFF is the whole 64 KiB code address space of an 8051.
        Return myAssembler.StartSync(aAssemblerFile, &H0, &HFFFF, False)
    End Function

#End Region

#Region "Notify-Methods"

    ''' <summary>
    ''' Overrides should call the base method, or the matching event is no longer raised.
    ''' </summary>
    Protected Overridable Sub OnAssembleingStarted(ByVal e As EventArgs)
        RaiseEvent AssemblerStarted(Me, e)
    End Sub

    Protected Overridable Sub OnAssembleingCompleted(ByVal e As AssemblerCompleteEventArgs)
        RaiseEvent AssemblerCompleted(Me, e)
    End Sub

    Protected Overridable Sub OnAssemblerStatusReport(ByVal e As AssemblerMessageEventArgs)
        RaiseEvent AssemblerReportProgress(Me, e)
    End Sub

#End Region

End Class
End Namespace
