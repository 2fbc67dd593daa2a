Namespace Bridalio.MCS51.Assembler
Public Class BxPreprocessorRequestOfFileEventArgs
Inherits EventArgs

Friend Sub New(theFilePath as String)

	FilePath  = theFilePath 
	' Starts empty, not Nothing, so Content is a string even if no handler sets it.
	Content = String.Empty

End Sub

Public Property FilePath as String
Public Property Handled as Boolean
Public Property Content as String

End Class
End Namespace
