#Region "Imports"

#End Region

Namespace Bridalio.Progstudio
	''' <summary>
	''' Pauses the debugger. It is connected to both pause buttons.
	''' </summary>
	Public Class BreakDebuggerCommand
		Inherits BxAbstractProgStudioCommand

#Region "Execution"
		Public Overloads Overrides Sub Execute()
			ProgStudio.Debugger.Break()
		End Sub
#End Region


#Region "Constructor"
		Public Sub New(ByVal ide As BxProgStudio)
			MyBase.New(ide)

			'Mit Events verbinden
			AddHandler ide.BtnDebugPause.Activate, AddressOf OnExecute
			AddHandler ide.SpeedBtnDebugPause.Activate, AddressOf OnExecute
		End Sub
#End Region

	End Class
End Namespace
