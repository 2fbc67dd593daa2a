Imports Bridalio.Localizer

''' <summary>
''' Menu entry whose text comes from the string table: TextStringID names the string, and it is
''' fetched again whenever the language changes. LanguageChanged is raised after each new text, so
''' the owner can decorate it. ExtraText carries a value for the entry's handlers.
''' </summary>
Public Class BxSandbarMenuButton
    Inherits TD.SandBar.MenuButtonItem
    Implements ILanguageObserver

    Private _textStringID As Integer

    ''' <summary>Raised after the text has been set from the string table.</summary>
    Public Event LanguageChanged As EventHandler

    Public Sub New()
        MyBase.New()
        StringProvider.AddLanguageObserver(Me)
    End Sub

    ''' <summary>A value the handlers of this entry read, for example a token to insert; it is not shown.</summary>
    Public Property ExtraText As String

    ''' <summary>Number of the text string; 0 keeps Text as it is set.</summary>
    Public Property TextStringID As Integer
        Get
            Return _textStringID
        End Get
        Set(value As Integer)
            _textStringID = value
            ApplyStrings()
        End Set
    End Property

    Private Sub ApplyStrings()
        If _textStringID <= 0 Then Return
        Text = StringProvider.GetStringByID(_textStringID, False)
        RaiseEvent LanguageChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub OnLanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        ApplyStrings()
    End Sub

End Class
