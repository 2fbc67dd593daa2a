Namespace Bridalio.MCS51.Assembler
''' <summary>
''' FilePath and LineNumber are fixed at construction; only Content can be rewritten.
''' </summary>
Public Class BxAssemblerLine

Public Sub New(aFilePath as String,aLineNumber as Integer,aContent as String)

	FilePath = aFilePath
	LineNumber = aLineNumber
	Content = aContent

End Sub

Public ReadOnly Property FilePath as String

Public ReadOnly Property LineNumber as Integer

Public Property Content as String

End Class
End Namespace
