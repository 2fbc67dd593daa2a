Namespace Bridalio.Shared.CALTAVEX

	''' <summary>
	''' Carries only a message; no inner exception or position is kept.
	''' </summary>
	Public Class BxIntelHexFormatException
		Inherits Exception
		Public Sub New(ByVal aMessage As String)
			MyBase.New(aMessage)
		End Sub
	End Class

End Namespace
