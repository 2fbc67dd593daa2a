Namespace Bridalio.[Shared]
''' <summary>
''' Ergebnis einer FindReplace-Aktion
''' </summary>
Public Class BxFindReplaceResult

    ''' <summary>
    ''' Signalisiert, ob ein Treffer gefunden wurde oder nicht
    ''' </summary>
    Private mSuccess As Boolean
    ''' <summary>
    ''' Signalisiert ob die Suche über die Dokumentenränder hinausgegangen ist
    ''' </summary>
    Private mCrossedDocumentBounds As Boolean
    ''' <summary>
    ''' Die Position, an welcher der Treffer im Text gefunden wurde
    ''' </summary>
    Private mOffset As Long

    ''' <summary>
    ''' Der Text, der getroffen wurde
    ''' </summary>
    Private mText As String

    ''' <summary>
    ''' Der Text, mit dem gegebenfalls ersetzt wurde
    ''' </summary>
    Private mReplaceText As String

    ''' <summary>
    ''' Instanz für ein leeres Ergebnis
    ''' </summary>
    Public Shared Successless As BxFindReplaceResult = New BxFindReplaceResult()

    ''' <summary>
    ''' Signalisiert, obn die Suche erfolgreich war oder nicht
    ''' </summary>
    Public ReadOnly Property Success() As Boolean
        Get
            Return mSuccess
        End Get
    End Property

    ''' <summary>
    ''' Property, das anzeigt, ob die Suche über das Dokumentenende hinausging.
    ''' </summary>
    Public Property CrossedDocumentBounds() As Boolean
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            Return mCrossedDocumentBounds
        End Get
        Set(ByVal value As Boolean)
            mCrossedDocumentBounds = value
        End Set
    End Property

    ''' <summary>
    ''' Property, dass anzeigt, ob die getroffenen Zeichen am Ende der Datei gefunden und abgetrennt wurden
    ''' </summary>
    Public ReadOnly Property Rounded() As Boolean
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            ' Derived, not stored: true only for a successful result whose search crossed the
            ' document bounds.
            Return CrossedDocumentBounds AndAlso Success
        End Get
    End Property

    ''' <summary>
    ''' Die Position an welcher der Treffer gefunden wurde.
    ''' </summary>
    Public ReadOnly Property Offset() As Long
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            Return mOffset
        End Get
    End Property

    ''' <summary>
    ''' Der Text, der getroffen wurde.
    ''' </summary>
    Public ReadOnly Property Text() As String
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            Return mText
        End Get
    End Property

    ''' <summary>
    ''' Der Text, der gegebenfalls zum Ersetzen benutzt wurde.
    ''' </summary>
    Public ReadOnly Property ReplaceText() As String
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            Return mReplaceText
        End Get
    End Property

    ''' <summary>
    ''' Konstruktor, der leere Daten anlegt.
    ''' </summary>
    Public Sub New()
        ' Empty result: not successful, Offset -1, both texts empty. Successless is one shared
        ' instance, so setting CrossedDocumentBounds on it changes it for every holder.
        mSuccess = False
        mText = String.Empty
        mReplaceText = String.Empty
        mOffset = -1
        mCrossedDocumentBounds = False
    End Sub

    ''' <summary>
    ''' Konstruktor, der die Ergebnisdaten definiert. 
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New(ByVal offset As Long, ByVal text As String)
        ' Without a replacement, ReplaceText is set to the matched text.
        Me.New(offset, text, False, False, text)
    End Sub

    ''' <summary>
    ''' Konstruktor, der die Ergebnisdaten definiert.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New(ByVal offset As Long, ByVal text As String, ByVal rounded As Boolean)
        Me.New(offset, text, rounded, False, text)
    End Sub

    ''' <summary>
    ''' Konstruktor, der die Ergebnisdaten definiert.
    ''' </summary>
    ''' <param name="offset">Die Stelle an welcher der Text gefunden wurde.</param>
    ''' <param name="text">Der Text, welcher getroffen wurde.</param>
    ''' <param name="rounded">Flag, ob das Ergebnis gerundet wurde.</param>
    ''' <param name="replaceText">Der Text den der Treffer ersetzt hat.</param>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New(ByVal offset As Long, ByVal text As String, ByVal rounded As Boolean, ByVal crossedDocumentBounds As Boolean, ByVal replaceText As String)
        ' Every constructor taking an offset marks the result successful; only the parameterless
        ' one gives Success False.
        mSuccess = True
        mOffset = offset
        mText = text
        mCrossedDocumentBounds = crossedDocumentBounds
        mReplaceText = replaceText
    End Sub
End Class
End Namespace
