Namespace FixupModel

	''' <summary>
	''' Holds one deferred value: where to patch in the code segment, how many bytes to write, and
	''' the source text needed to evaluate it.
	''' </summary>
	Friend Class FixupEntry
		Private mLogger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

		Public Sub New(aFileIndex As Integer, aBevore As Integer, aLineIndex As Integer, aFilename As String, aStartIndexInLine As Integer, aBeginnIndex As Integer, aLine As String)
			MyBase.New()
			' Only the filename is checked, so SourceText may be Nothing.
			If aFilename Is Nothing Then Throw New ArgumentNullException("aFilename")

			' Parameters do not map by name. aFileIndex fills LineNumber, aBevore fills Address,
			' aLineIndex fills Size, and aFilename fills SymbolName.
			Me.mLineNumber = aFileIndex
			Me.mAddress = aBevore
			Me.mSize = aLineIndex
			Me.mDisplacement = aStartIndexInLine
			Me.mBeginIndex = aBeginnIndex
			Me.mSymbolName = aFilename
			Me.mSourceText = aLine
		End Sub

		Private mSourceText As String

		Public ReadOnly Property SourceText As String
			Get
				Return mSourceText
			End Get
		End Property

		Public ReadOnly Property LineNumber As Integer
			Get
				Return mLineNumber
			End Get
		End Property

		Public ReadOnly Property Displacement As Integer
			Get
				Return mDisplacement
			End Get
		End Property

		Public ReadOnly Property BeginIndex As Integer
			Get
				Return mBeginIndex
			End Get
		End Property

		Public ReadOnly Property Address As Integer
			Get
				Return mAddress
			End Get
		End Property

		''' <summary>
		''' ApplyFixups accepts only 1 or 2 here.
		''' </summary>
		Public ReadOnly Property Size As Integer
			Get
				Return mSize
			End Get
		End Property

		Public ReadOnly Property SymbolName As String
			Get
				Return mSymbolName
			End Get
		End Property

		Private mLineNumber As Integer
		Private mAddress As Integer

		Private mSize As Integer
		Private mSymbolName As String
		Private mDisplacement As Integer

		Private mBeginIndex As Integer
	End Class
End Namespace
