Imports Bridalio.Localizer

''' <summary>
''' Toolbar button whose tooltip comes from the string table: TooltipStringID names the string, and
''' it is fetched again whenever the language changes. ExtraText carries a value for the button's
''' handlers.
''' </summary>
Public Class BxSandbarButtonItem
    Inherits TD.SandBar.ButtonItem
    Implements ILanguageObserver

    Private _tooltipStringID As Integer

    Public Sub New()
        MyBase.New()
        StringProvider.AddLanguageObserver(Me)
    End Sub

    ''' <summary>A value the handlers of this button read; it is not shown.</summary>
    Public Property ExtraText As String

    ''' <summary>Number of the tooltip string; 0 keeps ToolTipText as it is set.</summary>
    Public Property TooltipStringID As Integer
        Get
            Return _tooltipStringID
        End Get
        Set(value As Integer)
            _tooltipStringID = value
            ApplyStrings()
        End Set
    End Property

    Private Sub ApplyStrings()
        If _tooltipStringID > 0 Then ToolTipText = StringProvider.GetStringByID(_tooltipStringID, False)
    End Sub

    Private Sub OnLanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        ApplyStrings()
    End Sub

End Class
