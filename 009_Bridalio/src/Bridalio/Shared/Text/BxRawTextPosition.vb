Namespace Bridalio.Shared.Text


''' <summary>
''' Identifiziert eine genaue Stelle im Text.
''' </summary>
''' <remarks></remarks>
Public Class BxRawTextPosition

	' Pfad der Datei, die diese Position beherbergt.
	Private myFilePath As String

	' Zeilen- und Spalteninformation der Position
	Private myLine As Integer
	Private myColumn As Integer

	''' <summary>
	''' Erzeugt eine neue RawTextPosition-Instanz.
	''' </summary>
	''' <param name="aFilePath">Ursprung der Anweisung</param>
	''' <param name="aLineNumber">Zeilennummer</param>
	''' <param name="aColumnNumber">Spaltennummer.</param>
	Public Sub New(ByVal aFilePath As String, ByVal aLineNumber As Integer, ByVal aColumnNumber As Integer)
		If aFilePath Is Nothing Then
			Throw New ArgumentNullException("filePath")
		End If
		Me.myFilePath = aFilePath
		Me.myLine = aLineNumber
		Me.myColumn = aColumnNumber
	End Sub

	''' <summary>
	''' Fields are set only in the constructor, so the copy is fully independent of this instance.
	''' </summary>
	Public Function Clone() As BxRawTextPosition
		Return New BxRawTextPosition(FilePath, LineNumber, ColumnNumber)
	End Function

	''' <summary>
	''' Ursprung der Anweisung
	''' </summary>
	''' <value>The file path.</value>
	Public ReadOnly Property FilePath() As String
		<DebuggerStepThrough()>
		Get
			Return myFilePath
		End Get
	End Property

	''' <summary>
	''' Zeilennummer
	''' </summary>
	''' <value>The line number.</value>
	Public ReadOnly Property LineNumber() As Integer
		Get
			Return myLine
		End Get
	End Property

	''' <summary>
	''' Spaltennummer.
	''' </summary>
	''' <value>The column number.</value>
	Public ReadOnly Property ColumnNumber() As Integer
		Get
			Return myColumn
		End Get
	End Property
	''' <summary>
	'''  Gibt einen String im Format "File: {FilePath}, Line: {LineNumber}, Column: {ColumnNumber}" zurück.
	''' </summary>
	Public Overrides Function ToString() As String
		Return String.Format("File: {0}, Line: {1}, Column: {2}", FilePath, LineNumber, ColumnNumber)
	End Function

	''' <summary>
	''' Gibt den String im angegebenen Format zurück
	''' </summary>
	Public Overloads Function ToString(ByVal format As BxRawTextStringFormat) As String
		Dim retValue As String = ToString()
		Select Case format
			Case BxRawTextStringFormat.Compact
				retValue = String.Format("{0} line: {1}", IO.Path.GetFileName(FilePath), LineNumber + 1)
		End Select
		Return retValue
	End Function

	''' <summary>
	''' Equality compares line and column only; FilePath is not part of it. other must not be
	''' Nothing.
	''' </summary>
	Public Overloads Function Equals(ByVal other As BxRawTextPosition) As Boolean
		Return Me.myLine = other.myLine AndAlso Me.myColumn = other.myColumn
	End Function

	''' <summary>
	''' op1 is dereferenced directly, so neither operator accepts Nothing on the left side.
	''' </summary>
	Public Overloads Shared Operator =(ByVal op1 As BxRawTextPosition, ByVal op2 As BxRawTextPosition) As Boolean
		Return op1.Equals(op2)
	End Operator

	Public Overloads Shared Operator <>(ByVal op1 As BxRawTextPosition, ByVal op2 As BxRawTextPosition) As Boolean
		Return Not op1.Equals(op2)
	End Operator

	''' <summary>
	''' Nothing throws ArgumentNullException rather than returning False, and an object of another
	''' type throws InvalidCastException from CType.
	''' </summary>
	Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
		If obj Is Nothing Then
			Throw New ArgumentNullException("obj")
		End If
		Dim other As BxRawTextPosition = CType(obj, BxRawTextPosition)
		Return Me.Equals(other)
	End Function
End Class
End Namespace
