Imports System.Threading
Imports System.Threading.Thread
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Monitor
Imports Bridalio.Localizer.StringProvider
Imports Progstudio.Debugging

Namespace Bridalio.Progstudio

Public Class BxDebugger
	Inherits Component

#Region "Mode"

	''' <summary>
	''' Occurs, when the Mode Property changes.
	''' </summary>
	Event ModeChanged As EventHandler

	<EditorBrowsable(EditorBrowsableState.Never)>
	Private _Mode As BxDebuggerMode = BxDebuggerMode.Off

	''' <summary>
	''' Gets and sets the execution mode of the Debugger.
	''' </summary>
	<DefaultValue(GetType(BxDebuggerMode), "Design")>
	Property Mode As BxDebuggerMode
		<DebuggerStepThrough()>
		Get
			Return _Mode
		End Get
		Private Set
			' OnModeChanged runs before ModeChanged is raised, and neither runs when the value is
			' unchanged.
			If _Mode <> Value Then
				_Mode = Value
				OnModeChanged(EventArgs.Empty)
				RaiseEvent ModeChanged(Me, EventArgs.Empty)
			End If
		End Set
	End Property

	ReadOnly Property Simulator As New MCS51ExtendedSimulator

	''' <summary>
	''' Handles the Debugger Modechange. The Base Method has to be calles when this Method gets overriden.
	''' </summary>
	Protected Overridable Sub OnModeChanged(e As EventArgs)
		ApplyUIMode()
		Select Case Mode
			Case BxDebuggerMode.Off
				ProgStudio.DocumentsReadonly = False

			Case BxDebuggerMode.Break
				UpdateUI()
				ProgStudio.DocumentsReadonly = False

			Case BxDebuggerMode.Initialize
				ProgStudio.DocumentsReadonly = True
				InitializeDebugger()

			Case BxDebuggerMode.Malfunction
				ProgStudio.DocumentsReadonly = True
				MsgBox(Strings.Debug.MalfunctionOfDebugger, MsgBoxStyle.OkOnly)

			Case BxDebuggerMode.Run
				ProgStudio.DocumentsReadonly = True

		End Select
	End Sub
#End Region
#Region "BackgroundWorker"
	WithEvents myDebuggerBackgroundWorker As BackgroundWorker
#End Region
#Region "ProgStudio"
	Private _ProgStudio As BxProgStudio

	''' <summary>
	''' The IDE the debugger works in. Assigning it joins the memory views to the IDE, which they
	''' read the simulator through, and brings the debug menu and tool bars into the state of the
	''' current mode, which the designer leaves disabled.
	''' </summary>
	Property ProgStudio As BxProgStudio
		Get
			Return _ProgStudio
		End Get
		Set
			_ProgStudio = Value
			If Value IsNot Nothing Then
				If Value.RamList IsNot Nothing Then Value.RamList.ProgStudio = Value
				If Value.ExternalRAMWindow IsNot Nothing Then Value.ExternalRAMWindow.ProgStudio = Value
				If Value.RegisterWindow IsNot Nothing Then Value.RegisterWindow.ProgStudio = Value
				ApplyUIMode()
			End If
		End Set
	End Property
#End Region
#Region "Debugger Definitions"
	Private _LookupTable As LookupTable
	''' <summary>
	''' Shared, so every instance of the debugger sees the same pause and step requests.
	''' </summary>
	Private Shared _breakInstructionPending As Boolean
	Private _Stopwatch As DateTime
	Private Shared _SingleStepPending As Boolean
	Private _CurrentSourceEntries As ReadOnlyCollection(Of DebugInfoEntry)
	''' <summary>
	''' -1 means no entry of the current list has been shown yet.
	''' </summary>
	Private _CurrentSourceEntriesIndex As Integer = -1
#End Region
#Region "Debugger Methods Private"
	''' <summary>
	''' Loads the last build output into the simulator.
	''' </summary>
	Private Sub LoadProgramIntoSimulator()
		Dim BuildOut As IBuildOutput = ProgStudio.LastBuildOutput
		' The lookup table is rebuilt together with the code so that addresses and source lines
		' match the loaded build.
		_LookupTable = New LookupTable(ProgStudio, BuildOut.DebugLineSymbol)
		Simulator.LoadProgram(BuildOut.CodeSegment.GetDataBytes)
		Simulator.SetOverwrittenCycleTimes(BuildOut.CustomCycleTimes)
	End Sub

	''' <summary>
	''' Initializes the debugger in the offline mode.
	''' </summary>
	Private Sub InitializeDebugger()
		Dim BuildOut As IBuildOutput
		Dim doStart As Boolean = False
		' Replacing the WithEvents field moves the event handlers to the new worker.
		If Not myDebuggerBackgroundWorker Is Nothing Then
			myDebuggerBackgroundWorker.Dispose()
			myDebuggerBackgroundWorker = Nothing
		End If
		myDebuggerBackgroundWorker = New BackgroundWorker
		myDebuggerBackgroundWorker.WorkerReportsProgress = True
		myDebuggerBackgroundWorker.WorkerSupportsCancellation = True
		ProgStudio.DocumentsReadonly = True
		Simulator.Reset()
		_Stopwatch = DateTime.FromBinary(0)
		ProgStudio.Mode = ProgStudioMode.DebugMode
		Simulator.UpdateIntervall = Software.Settings.ProgStudio.Debugger.RefreshInterval
		BuildOut = ProgStudio.LastBuildOutput
		If Not BuildOut Is Nothing AndAlso BuildOut.Success Then
			LoadProgramIntoSimulator()
			Dim sys As Systemnode = ProgStudio.Projectmanager1.Project.GetActiveSystem
			If sys.Config.UseXDataInitializationFile Then
				ProgStudio.ExternalRAMWindow.LoadData(sys.Config.XDataInitializationFile)
			End If
			doStart = True
		Else
			ProgStudio.OutputList.AddLine(Strings.Debug.BuildMustSucceed)
			ProgStudio.WindowOutput.Open(CType(3, TD.SandDock.WindowOpenMethod))

			' Called directly with no event arguments to restore design mode before Mode becomes
			' Malfunction.
			myDebuggerBackgroundWorker_RunWorkerCompleted(Me, Nothing)
		End If
		If doStart Then
			Mode = BxDebuggerMode.Ready
		Else
			ProgStudio.OutputList.AddLine(Strings.Debug.InitializationOfDebuggerFailed)
			Mode = BxDebuggerMode.Malfunction
			Mode = BxDebuggerMode.Off
		End If

	End Sub

#End Region
#Region "Debugger Interface"
	Private _MachineCycles As Integer


	ReadOnly Property MachineCycles As Integer
		Get
			Return _MachineCycles
		End Get
	End Property

	Private _ProgramCounter As Integer

	ReadOnly Property ProgramCounter As Integer
		Get
			Return _ProgramCounter
		End Get
	End Property

	''' <summary>
	''' Sets or gets the active frame
	''' </summary>
	Property CurrentStackFrame As BxStackFrame

	Private _breakpoints As BxBreakpoints

	''' <summary>
	''' Gets the breakpoints
	''' </summary>
	ReadOnly Property Breakpoints As BxBreakpoints
		Get
			If _breakpoints Is Nothing AndAlso ProgStudio IsNot Nothing Then _breakpoints = New BreakpointLists.BreakpointList2(ProgStudio)
			Return _breakpoints
		End Get
	End Property

	''' <summary>
	''' Pauses the emulator
	''' </summary>

	Sub Break()
		If Not _breakInstructionPending Then
			_breakInstructionPending = True
		End If
	End Sub

	''' <summary>
	''' Executes a .NET Statement in the current context. Do not end the statement with a semicolon.
	''' </summary>
	Sub ExecuteStatement(stm As String, timeout As Integer)
		Throw New NotImplementedException()
	End Sub

	''' <summary>
	''' Evaluates an expression in the context of the current variables
	''' </summary>
	Function GetExpression(expressionText As String, UseAutoExpandRules As Boolean, timeout As Integer) As BxExpression
		Throw New NotImplementedException()
	End Function

	''' <summary>
	''' Returns at once unless a break was requested. Otherwise it polls until ProgressChanged has
	''' moved Mode out of Run.
	''' </summary>
	Private Sub WaitForBreak(waitForBreakOrEnd As Boolean)
		If waitForBreakOrEnd Then
			If _breakInstructionPending Then
				While Mode = BxDebuggerMode.Run
					Thread.Sleep(100)
				End While
			End If
		End If
	End Sub

	''' <summary>
	''' Saves the register state, rebuilds, loads the new program, restores the state, then moves
	''' the PC to the marked statement. Returns False if assembling is not possible, the build
	''' fails, the marking has no document, or no debug entry exists at that position.
	''' </summary>
	Private Function UpdateRegistersForSimulation() As Boolean
		Dim memento As EmulatorMemento
		Try
			memento = Simulator.CreateMemento()
		Catch ex As Exception
			Throw New BxDebuggerException(Strings.Debug.ERR_RegisterManipulation, Strings.Debug.ERR_AccessingSimulator, ex)
		End Try
		If Not ProgStudio.Projectmanager1.CanAssemble Then
			Return False
		Else
			Try
				Dim cmd As BuildCommand = BuildCommand.GetCommand(ProgStudio)
				cmd.Execute()
				' Keeps the message loop running while the build is busy.
				While cmd.IsBusy
					System.Windows.Forms.Application.DoEvents()
					Thread.Sleep(100)
				End While
				If ProgStudio.LastBuildOutput Is Nothing OrElse Not ProgStudio.LastBuildOutput.Success Then
					Return False
				End If
			Catch ex As Exception
				Throw New BxDebuggerException(Strings.Debug.ERR_ErrorsOccuredWhileBuilding, Strings.Debug.CheckWindowOutputForErrors, ex)
			End Try
		End If
		Try
			LoadProgramIntoSimulator()
			Simulator.SetMemento(memento)
		Catch ex As Exception
			Throw New BxDebuggerException(Strings.Debug.ERR_SetNewProgramIntoEmulator, Strings.Debug.ERR_RestoringRegistersByMementoFailed, ex)
		End Try
		Try
			Dim tml As ActiproSoftware.SyntaxEditor.SpanIndicator = BxSourceEditor.DebugMarkingIndicator

			If Not tml Is Nothing Then
				If tml.Document Is Nothing Then
					MsgBox(Strings.Debug.PleaseSetTheNextStatementToContinueDebugSession, MsgBoxStyle.Information, My.Application.Info.ProductName)
					Return False
				End If
				Dim file As String = tml.Document.Filename
				Dim column, line As Integer
				' The assembler counts lines from 1, the editor from 0.
				line = tml.Document.OffsetToPosition(tml.Offset).Line + 1
				column = tml.Document.OffsetToPosition(tml.Offset).Character
				Dim symb As DebugInfoEntry = ProgStudio.LastBuildOutput.DebugLineSymbol.DebugInfoOf(file, line, column)
				If symb Is Nothing Then
					Return False
				Else
					Simulator.Memory.ProgramSegment.Programcounter = symb.ProgramOffset
				End If
			End If
		Catch ex As Exception
			Throw New BxDebuggerException(Strings.Debug.ERR_CouldNotEvaluateActiveCDocument, Strings.Debug.ERR_GeneratingNextStatementFailed, ex)
		End Try
		Return True
	End Function
#End Region
#Region "Debugger Interface Execute Step"

	Sub Go(waitForBreakOrEnd As Boolean)
		' Setting Initialize runs InitializeDebugger inside the setter, so afterwards Mode is
		' already Ready, or Off after a malfunction.
		If Mode = BxDebuggerMode.Off Then
			Mode = BxDebuggerMode.Initialize
		End If
		WaitForBreak(waitForBreakOrEnd)
		If Mode = BxDebuggerMode.Break Then
			If ProgStudio.DocumentsModified Then
				If Not UpdateRegistersForSimulation() Then
					Return
				End If
			End If
		End If
		BxSourceEditor.RemoveDebugMarking()

		Dim stp As Boolean

		' Starts a new run only when the worker is idle. Source entries at address 0 are checked
		' for breakpoints first, and a hit pauses before the first instruction.
		If Mode = BxDebuggerMode.Ready AndAlso Not myDebuggerBackgroundWorker.IsBusy Then
			'Start the debugger
			_LookupTable.SyncBreakpointIndicators(ProgStudio.BreakpointList.GetBreakpointIndicators(ProgStudio))
			_CurrentSourceEntries = _LookupTable.GetSourceLineMarksAt(0)
			_CurrentSourceEntriesIndex = -1
			While Not _CurrentSourceEntries Is Nothing AndAlso _CurrentSourceEntries.Count - 1 > _CurrentSourceEntriesIndex AndAlso Not stp
				_CurrentSourceEntriesIndex += 1
				With _CurrentSourceEntries(_CurrentSourceEntriesIndex)
					If .BreakpointInfo <> Nothing Then
						PerformStep(_CurrentSourceEntries(_CurrentSourceEntriesIndex))
						stp = True
					End If
				End With

			End While
			Dim input As New SimulatorStartInfo(Simulator, 0)
			If stp Then
				Mode = BxDebuggerMode.Break
				_breakInstructionPending = True
			End If
			myDebuggerBackgroundWorker.RunWorkerAsync(input)
		ElseIf _breakInstructionPending Then
			Sleep(500)
			While Not _CurrentSourceEntries Is Nothing AndAlso _CurrentSourceEntries.Count - 1 > _CurrentSourceEntriesIndex AndAlso Not stp
				_CurrentSourceEntriesIndex += 1
				With _CurrentSourceEntries(_CurrentSourceEntriesIndex)
					If .BreakpointInfo <> Nothing Then
						PerformStep(_CurrentSourceEntries(_CurrentSourceEntriesIndex))
						stp = True
					End If
				End With
			End While
			If Not stp Then
				_breakInstructionPending = False
			End If
		End If
	End Sub

	Sub RunToCursor(waitForBreakOrEnd As Boolean)
		Throw New NotImplementedException()
	End Sub

	''' <summary>
	''' Several source lines can share one address. The index is set to the entry on the chosen line
	''' so that stepping continues from that line.
	''' </summary>
	Sub SetNextStatement()
		Dim edit As BxSourceEditor = ProgStudio.EditorInfo.ActiveSourceEditor
		If Not edit Is Nothing Then
			' The assembler counts lines from 1, the editor from 0.
			Dim symb As DebugInfoEntry = _LookupTable.GetSourceLineMarkAt(edit.FileName, edit.Line + 1, edit.Column, True)
			If Not symb Is Nothing Then
				Simulator.Memory.ProgramSegment.Programcounter = symb.ProgramOffset
				_ProgramCounter = symb.ProgramOffset
				_CurrentSourceEntries = _LookupTable.GetSourceLineMarksAt(_ProgramCounter)
				_CurrentSourceEntriesIndex = 0

				If Not _CurrentSourceEntries Is Nothing AndAlso _CurrentSourceEntries.Count > 1 Then
					For i = 0 To _CurrentSourceEntries.Count - 1
						If _CurrentSourceEntries(i).LineNumber = symb.LineNumber Then
							_CurrentSourceEntriesIndex = i
							Exit For
						End If
					Next
				End If
				PerformStep(symb)
			End If
			UpdateStopwatch()
		End If

	End Sub

	''' <summary>
	''' In Break, a step first moves through the remaining source entries at the current address
	''' without executing anything. Only after the last of them is an instruction step requested
	''' from the worker.
	''' </summary>
	Sub StepInto(waitForBreakOrEnd As Boolean)
		WaitForBreak(waitForBreakOrEnd)
		' From Off, the worker is started with a pending step so that it halts at the reset
		' address.
		If Mode = BxDebuggerMode.Off Then
			Mode = BxDebuggerMode.Initialize
			If Mode = BxDebuggerMode.Ready Then
				_SingleStepPending = True
				myDebuggerBackgroundWorker.RunWorkerAsync(New SimulatorStartInfo(Simulator, 0))
			End If
		ElseIf Mode = BxDebuggerMode.Break Then
			If ProgStudio.DocumentsModified Then
				If Not UpdateRegistersForSimulation() Then
					Return
				End If
			End If
			If Not _CurrentSourceEntries Is Nothing AndAlso _CurrentSourceEntries.Count - 1 > _CurrentSourceEntriesIndex Then
				_CurrentSourceEntriesIndex += 1
				Dim symb As DebugInfoEntry = _CurrentSourceEntries(_CurrentSourceEntriesIndex)
				PerformStep(symb)
			Else
				_SingleStepPending = True
			End If
		End If
	End Sub


	Sub StepOut(waitForBreakOrEnd As Boolean)
		Throw New NotImplementedException()
	End Sub


	Sub StepOver(waitForBreakOrEnd As Boolean)
		Throw New NotImplementedException()
	End Sub

	''' <summary>
	''' The flag is cleared before cancelling. Otherwise the worker stays in its break wait loop and
	''' never checks CancellationPending.
	''' </summary>
	Sub [Stop](waitForBreakOrEnd As Boolean)
		_breakInstructionPending = False
		myDebuggerBackgroundWorker.CancelAsync()
	End Sub

	Sub TerminateAll()
		Throw New NotImplementedException()
	End Sub
#End Region
#Region "Constructor"
	Public Sub New()
		MyBase.New
	End Sub
#End Region
#Region "Background Worker"
	Private Sub myDebuggerBackgroundWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles myDebuggerBackgroundWorker.ProgressChanged
		Dim obj As DebuggerContext = e.UserState
		_LookupTable.SyncBreakpointIndicators(ProgStudio.BreakpointList.GetBreakpointIndicators(ProgStudio))
		Select Case obj._emulatorState
			Case ProgressKind.DebuggerAction.GotoPC

				Dim emu As MCS51ExtendedSimulator = obj._simulator

				If Not emu Is Nothing Then
					' Clears the entries so UpdateUI looks them up again for the new PC.
					_CurrentSourceEntries = Nothing
					_CurrentSourceEntriesIndex = -1
					_MachineCycles = emu.Cycles
					_ProgramCounter = emu.Memory.ProgramSegment.Programcounter
					' Line marks at the new PC end a pending multi-instruction step.
					Dim tmp As ReadOnlyCollection(Of DebugInfoEntry) = _LookupTable.GetSourceLineMarksAt(_ProgramCounter)
					If tmp.Count > 0 Then
						_SingleStepPending = False
					End If
					RefreshViews(obj._isEnabled)

					ProgStudio.SimulatorStatusLabel.Text = "Average execution-time: " & emu.AverageExecutionTime & " - Minimum: " & emu.MinExecutionTime & " - Maximum : " & emu.MaxExecutionTime

				End If

			Case ProgressKind.DebuggerAction.SwitchState
				Mode = obj._debuggerMode

		End Select
	End Sub

	Private Sub UpdateExternalRamWindow()
		ProgStudio.RamList.ForceMemoryUpdate()
	End Sub

	''' <summary>
	''' TimeSpan(Long) counts 100 ns ticks, so span * 10 treats span as microseconds. For example,
	''' 12000 cycles at a frequency of 12 give 1000, which is 10000 ticks or 1 ms. Anything below
	''' one tick is cut off by Floor.
	''' </summary>
	Private Sub RefreshTimeLabel()
		If MachineCycles = 0 Then
			ProgStudio.OverallTimeLabel.Text = "Time between RESET and HALT = 0"
		Else
			Dim freq As Double = ProgStudio.Projectmanager1.Project.GetActiveSystem.Config.CycleFrequency
			Dim del As Double = 1 / freq
			Dim span As Double = MachineCycles * del
			Dim l As Long = CLng(Math.Floor(span * 10))
			Dim stp As New TimeSpan(l)
			ProgStudio.OverallTimeLabel.Text = "Time between Reset and Halt = " & stp.ToString
			If ProgStudio.OverallTimeLabel.Text.Length = ("Time between Reset and Halt = XX:XX:XX.").Length Then
				ProgStudio.OverallTimeLabel.Text &= "000000"
			ElseIf ProgStudio.OverallTimeLabel.Text.Length < ("Time between Reset and Halt = XX:XX:XX.XXXXXX").Length Then
				ProgStudio.OverallTimeLabel.Text &= New String(CChar("0"), ("Time between Reset and Halt = XX:XX:XX.XXXXXX").Length - ProgStudio.OverallTimeLabel.Text.Length)
			End If
		End If
	End Sub

	Private Sub UpdateStopwatch()
		' Nothing is 0 for this comparison, and InitializeDebugger sets _Stopwatch to
		' FromBinary(0), so the gap check is skipped on the first call after start.
		If _Stopwatch.ToBinary <> Nothing Then
			Dim diff As TimeSpan = Now.Subtract(_Stopwatch)
			' Logs a warning when more than three refresh intervals pass between refreshes while
			' running.
			If diff.TotalMilliseconds > 3 * Simulator.UpdateIntervall Then
				If Mode = BxDebuggerMode.Run Then
					ProgStudio.OutputList.AddText("SERIOUS SYSTEM FAILURE!!!")
				End If
			End If
		End If
		' Shows the PC as 5 hex digits and the machine cycles as 8.
		ProgStudio.SpeedLblPC.Text = "PC: " & _ProgramCounter.ToString("X5") & "H "
		ProgStudio.SpeedLblMC.Text = "MC: " & _MachineCycles.ToString("X8") & "h "
		_Stopwatch = Now
	End Sub

	Friend Sub RefreshViews(ForceUpdate As Boolean)
		UpdateStopwatch()
		RefreshTimeLabel()
		ProgStudio.StopwatchControl.Synchronize()
		If ForceUpdate OrElse Software.Settings.ProgStudio.Debugger.UpdateEditor Then
			UpdateUI()
		End If
		If Software.Settings.ProgStudio.Debugger.UpdateRAMWindow Then
			UpdateExternalRamWindow()
		End If
		If ForceUpdate OrElse Software.Settings.ProgStudio.Debugger.UpdateXRAM Then
			ProgStudio.ExternalRAMWindow.ForceMemoryUpdate()
		End If
		If ForceUpdate Then
			ProgStudio.RegisterWindow.UpdateView(True)
		End If
		If Mode = BxDebuggerMode.Break OrElse (Mode = BxDebuggerMode.Run AndAlso Software.Settings.ProgStudio.Debugger.UpdateMonitor) Then
			MonitorControl.MonitorInstance.InvalidateMonitor()
		End If
		If Software.Settings.ProgStudio.Debugger.UpdateWatchlists OrElse Mode = BxDebuggerMode.Break Then
			ProgStudio.Watchlists.UpdateAllSymbols()
		End If
	End Sub

	Private Sub UpdateUI()
		' Does nothing until a program has been loaded.
		If _LookupTable Is Nothing Then Return
		If _CurrentSourceEntries Is Nothing Then
			_CurrentSourceEntries = _LookupTable.GetSourceLineMarksAt(_ProgramCounter)
			_CurrentSourceEntriesIndex = 0
		End If
		If _CurrentSourceEntries.Count > 0 Then
			PerformStep(_CurrentSourceEntries(_CurrentSourceEntriesIndex))
		End If
	End Sub

	Private Sub PerformStep(ByVal symbol As DebugInfoEntry)
		If symbol Is Nothing Then Throw New ArgumentNullException("Debug information entry is null")
		' Entries without a file, or whose file no longer exists, leave the marking unchanged.
		If Not String.IsNullOrEmpty(symbol.FilePath) Then
			If Not IO.File.Exists(symbol.FilePath) Then Return
			With ProgStudio.Projectmanager1
				.OpenFile(symbol.FilePath, CType(3, TD.SandDock.WindowOpenMethod))
			End With
			With ProgStudio.EditorInfo
				Dim source As BxSourceEditor = .ActiveSourceEditor
				If source Is Nothing Then Return
				' The assembler counts lines from 1, the editor from 0.
				Dim pos As New ActiproSoftware.SyntaxEditor.Position(symbol.LineNumber - 1, symbol.ColumnNumber)
				Dim tmp As Integer = source.PositionToOffset(pos)
				source.SetDebugMarking(tmp, symbol.SpanLength)
			End With
		End If
	End Sub

	''' <summary>
	''' Gets called, when the method RunWorkerAsync(...) of myDebuggerBackgroundWorker is called.
	''' </summary>
	Private Sub myDebuggerBackgroundWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles myDebuggerBackgroundWorker.DoWork
		Dim input As SimulatorStartInfo = TryCast(e.Argument, SimulatorStartInfo)
		If input Is Nothing Then
			Throw New NotImplementedException()
		Else
			Dim w As BackgroundWorker = CType(sender, BackgroundWorker)
			Dim lastUpdate As DateTime
			Dim t As New System.TimeSpan(0, 0, 0, 0, Simulator.UpdateIntervall)
			Dim emu As MCS51ExtendedSimulator = input.Simulator
			Dim stateContext As DebuggerContext
			' Starts one interval in the past so the first loop pass usually posts a refresh at
			' once.
			lastUpdate = Now.Subtract(t)
			Dim refreshContext As New DebuggerContext(emu)
			refreshContext._emulatorState = ProgressKind.DebuggerAction.GotoPC
			stateContext = New DebuggerContext(emu)
			stateContext._emulatorState = ProgressKind.DebuggerAction.SwitchState
			stateContext._debuggerMode = BxDebuggerMode.Run
			myDebuggerBackgroundWorker.ReportProgress(0, stateContext)
			Dim breakRefreshContext As New DebuggerContext(emu)
			Dim stepped As Boolean
			breakRefreshContext._emulatorState = ProgressKind.DebuggerAction.GotoPC
			breakRefreshContext._isEnabled = True

			While Not w.CancellationPending
				' A step requested before the first instruction turns into a break, so the program
				' halts before anything has executed.
				If _SingleStepPending Then
					_breakInstructionPending = True
					_SingleStepPending = False
				ElseIf Not _breakInstructionPending Then
					emu.DoSingleStep()
					stepped = True
				End If
				' Checks every debug symbol after each instruction, so a breakpoint on the current
				' address pauses the run.
				For Each symbol As DebugInfoEntry In ProgStudio.LastBuildOutput.DebugLineSymbol
					If (symbol.ProgramOffset = emu.Memory.ProgramSegment.Programcounter) AndAlso (symbol.BreakpointInfo <> Nothing) Then
						_breakInstructionPending = True
						Exit For
					End If
				Next
				' Breakpoints of the Breakpoints collection count their passes and weigh their
				' condition and hit count.
				If stepped AndAlso BreakpointReached(emu) Then _breakInstructionPending = True
				stepped = False

				' Reports Break, forces a full refresh of the views, then blocks until Go or Stop
				' clears _breakInstructionPending.
				If _breakInstructionPending Then

					stateContext._emulatorState = ProgressKind.DebuggerAction.SwitchState
					stateContext._debuggerMode = BxDebuggerMode.Break
					myDebuggerBackgroundWorker.ReportProgress(0, stateContext)
					w.ReportProgress(0, breakRefreshContext)
					Thread.Sleep(100)
					While _breakInstructionPending
						Sleep(100)
						' _SingleStepPending is not cleared here. Instructions keep executing
						' every 100 ms until ProgressChanged finds source line marks at the new PC
						' and clears it, so one step can cover several instructions.
						If _SingleStepPending Then
							emu.DoSingleStep()
							w.ReportProgress(0, breakRefreshContext)
						End If
					End While
					stateContext._emulatorState = ProgressKind.DebuggerAction.SwitchState
					stateContext._debuggerMode = BxDebuggerMode.Run
					myDebuggerBackgroundWorker.ReportProgress(0, stateContext)
				End If
				' Limits posted refreshes to one per UpdateIntervall milliseconds.
				Dim diff As TimeSpan = Now.Subtract(lastUpdate)
				If diff.TotalMilliseconds > Simulator.UpdateIntervall Then
					myDebuggerBackgroundWorker.ReportProgress(0, refreshContext)
					Thread.Sleep(100)
					lastUpdate = Now
				End If

			End While
		End If
	End Sub
	Private Sub myDebuggerBackgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles myDebuggerBackgroundWorker.RunWorkerCompleted
		If Not e Is Nothing AndAlso Not e.Error Is Nothing Then
			ProgStudio.OutputList.AddLine(e.Error.Message)
			ProgStudio.WindowOutput.Open(CType(3, TD.SandDock.WindowOpenMethod))
		End If
		Mode = BxDebuggerMode.Off
		With ProgStudio
			.Mode = ProgStudioMode.DesignMode
			.DocumentsReadonly = False
			.SimulatorStatusLabel.Text = String.Empty
			.StopwatchControl.Reset()
			.Watchlists.UpdateAllSymbols()
		End With
		BxSourceEditor.RemoveDebugMarking()
	End Sub
	''' <summary>
	''' Each menu button is kept in the same state as its toolbar counterpart.
	''' </summary>
	Private Sub ApplyUIMode()
		Dim actl As BxDebuggerMode = Mode
		With ProgStudio
			.SpeedBtnDebugStart.Enabled = actl <> BxDebuggerMode.Run
			.BtnDebugStart.Enabled = .SpeedBtnDebugStart.Enabled
			.SpeedBtnDebugStep.Enabled = actl <> BxDebuggerMode.Run
			.BtnDebugStep.Enabled = .SpeedBtnDebugStep.Enabled
			.SpeedBtnDebugPause.Enabled = actl = BxDebuggerMode.Run
			.BtnDebugPause.Enabled = .SpeedBtnDebugPause.Enabled
			.SpeedBtnDebugStop.Enabled = actl <> BxDebuggerMode.Off
			.BtnDebugStop.Enabled = .SpeedBtnDebugStop.Enabled
			.BtnSetNextStatement.Enabled = actl = BxDebuggerMode.Break
			.SetNextStatementToolbarButton.Enabled = .BtnSetNextStatement.Enabled
			.BtnToggleBreakpoint.Enabled = Not .EditorInfo.ActiveSourceEditor Is Nothing
			.SpeedLabelStopwatch.Enabled = actl <> BxDebuggerMode.Off
			.SpeedBtnStartStopwatch.Enabled = .SpeedLabelStopwatch.Enabled
			.SpeedBtnPauseStopwatch.Enabled = .SpeedLabelStopwatch.Enabled
			.SpeedBtnStopwatchBase.Enabled = .SpeedLabelStopwatch.Enabled
			.SpeedBtnStopStopwatch.Enabled = .SpeedLabelStopwatch.Enabled
			.Watchlists.UpdateAllSymbols()
		End With
	End Sub
#End Region
#Region "IDisposable Pattern"
	''' <summary>
	''' To detect redundant Dispose calls
	''' </summary>
	Private disposed As Boolean

	Protected Overrides Sub Dispose(disposing As Boolean)
		If Not Me.disposed Then
			If disposing Then
				If Not myDebuggerBackgroundWorker Is Nothing Then
					_breakInstructionPending = False
					myDebuggerBackgroundWorker.CancelAsync()
					myDebuggerBackgroundWorker.Dispose()
				End If
				myDebuggerBackgroundWorker = Nothing
			End If
		End If
		Me.disposed = True
		MyBase.Dispose(disposing)
	End Sub
#End Region
End Class
End Namespace
