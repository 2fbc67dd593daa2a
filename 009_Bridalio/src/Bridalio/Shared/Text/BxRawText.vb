Imports System.Text.RegularExpressions

Namespace Bridalio.Shared.Text

''' <summary>
''' Zentrale Datenstruktur für die Compilerklassen.
''' </summary>
''' 
Public NotInheritable Class BxRawText

	' Pfad zur Originaldatei, aus deren Inhalt der aktuelle Inhalt erzeugt wurde.
	Private m_Path As String

	' Quelltext der Datei. Wenn die Datei vorbehandelt wurde, muss diese Eigenschaft
	' den modifizierten Inhalt enthalten. Die Positionen der Tokens beziehen sich
	' auf diese Eigneschaft, nicht die Datei auf der Platte.
	Private m_Text As String

	''' <summary>
	''' Liest den Text ein und erzeugt eine neue RawText-Instanz.
	''' </summary>
	''' <param name="filePath"></param>
	''' <param name="autoInsertNewline"></param>
	''' <remarks></remarks>
	Public Sub New(ByVal filePath As String, ByVal autoInsertNewline As Boolean)
		If filePath Is Nothing Then
			Throw New ArgumentNullException("filePath")
		End If
		If Not System.IO.File.Exists(filePath) Then Throw New System.IO.FileNotFoundException("can't find the input file for the compiler", filePath)
		Dim content As String = System.IO.File.ReadAllText(filePath)
		InitializeRawData(filePath, content, autoInsertNewline)
	End Sub

    'erzeugt eine neue raw-instanz mit unbekanntem dateipfad, aber bekanntem inhalt
    Public Sub New(ByVal filePath As String, ByVal content As String, ByVal autoInsertNewline As Boolean)
        If filePath Is Nothing Then Throw New ArgumentNullException("filePath")
        If content Is Nothing Then Throw New ArgumentNullException("content")
        InitializeRawData(filePath, content, autoInsertNewline)
    End Sub


    ''' <summary>
    ''' Quelltext der Datei. Wenn die Datei vorbehandelt wurde, muss diese Eigenschaft
    ''' den modifizierten Inhalt enthalten. Die Positionen der Tokens beziehen sich
    ''' auf diese Eigneschaft, nicht die Datei auf der Platte.
    ''' </summary>
    ''' <value>The text.</value>
    Public ReadOnly Property Text() As String
        <DebuggerStepThrough()>
        Get
            Return m_Text
        End Get
    End Property


    ''' <summary>
    ''' Gibt den Pfad zur Datei aus, die geparsed wurde.
    ''' </summary>
    ''' <value>The file path.</value>
    Public ReadOnly Property FilePath() As String
        <DebuggerStepThrough()>
        Get
            Return m_Path
        End Get
    End Property

#Region "- Methods -"

	''' <summary>
	''' Appends a single Lf when the text does not already end with one, so an empty text becomes
	''' just Lf. It runs after CrLf normalization, so a file ending in CrLf is left unchanged.
	''' </summary>
	Private Sub EndsWithNewLine()
		If Me.m_Text.EndsWith(Constants.vbLf) Then
			Return
		End If
		Dim lnCount As Integer
		For i As Integer = 0 To Me.m_Text.Length - 1
			If Me.m_Text(i) = CType(Constants.vbLf, Char) Then
				lnCount += 1
			End If
		Next i
		Dim carretIndex As Integer = Math.Max(Me.Text.Length - Me.Text.LastIndexOf(CChar(Constants.vbLf)), 0)
		m_Text += ControlChars.Lf
	End Sub

    ' wird vom Konstruktor aufgerufen, um den Text einzulesen und die
    ' Eigenschaften entsprechend zu initialisieren.
    Private Sub InitializeRawData(ByVal filePath As String, ByVal content As String, ByVal autoinsertNewline As Boolean)
        ' The stored text is rewritten with every CrLf pair collapsed to Lf, e.g. "a\r\nb"
        ' becomes "a\nb", while a lone Cr is kept. Text positions refer to this normalized text,
        ' not to the file bytes.
        m_Text = content
		' Mit Windows eingegebener Text (Notepad) hat CrLf, die sich als doppelte Newline
		' manifetieren. Das muss abgefangen werden.
		m_Text = Regex.Replace(Me.Text, "\x0D\x0A", vbLf, RegexOptions.Compiled)
		m_Path = filePath

		' Muss die Datei mit einem Zeilenumbruch enden, wird die Funtkion EndsWithNewline aufgerufen
		If autoinsertNewline Then EndsWithNewLine()
	End Sub


#End Region

End Class
End Namespace
