Imports Bridalio.Progstudio

Namespace Progstudio.Debugging
	''' <summary>
	''' Beinhaltet Debuggervariablen
	''' </summary>
	Friend Class DebuggerContext
		''' <summary>
		''' Emulator
		''' </summary>
		Public _simulator As MCS51ExtendedSimulator

		Public _emulatorState As ProgressKind.DebuggerAction

		Public _debuggerMode As BxDebuggerMode
		Public _isEnabled As Boolean

		''' <summary>
		''' Erzeugt Benutzerdefinierte Variablen für einen Simulator
		''' </summary>
		Public Sub New(e As MCS51Simulator)
			' DirectCast throws InvalidCastException unless the given simulator is an
			' MCS51ExtendedSimulator.
			Me._simulator = DirectCast(e, MCS51ExtendedSimulator)
		End Sub
	End Class
End Namespace
