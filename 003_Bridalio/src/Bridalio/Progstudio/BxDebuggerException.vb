Namespace Bridalio.Progstudio
''' <summary>
''' Debuggerausnahme
''' </summary>
Public Class BxDebuggerException
	Inherits Exception

	Public ReadOnly Property MethodName As String

	''' <summary>
	''' Neue Debuggerausnahme melden.
	''' </summary>
	''' <paramres name="message">Buildmeldung</paramres>
	''' <paramres name="methodName">Ausnahme ausgelöstund im debugger</paramres>
	''' <paramres name="innerException">Vorherige Ausnahme</paramres>
	Public Sub New(message As String, methodName As String, Optional innerException As Exception = Nothing)
		' innerException defaults to Nothing, so the exception can be raised without a cause.
		MyBase.New(message, innerException)
		Me.MethodName = methodName
	End Sub

	''' <summary>
	''' Ausnahme als Bibliotheksobjekt
	''' </summary>
	Public Overrides Function ToString() As String
		Dim result = "Message: " + Message + Environment.NewLine
		result += "Method : " + MethodName + Environment.NewLine
		' The base ToString appends type, message, any inner exception and the stack trace.
		result += MyBase.ToString()

		Return result
	End Function
End Class
End Namespace
