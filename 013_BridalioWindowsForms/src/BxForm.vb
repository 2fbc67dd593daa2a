Imports System.ComponentModel
Imports Bridalio.Localizer

''' <summary>
''' Dialog window whose title follows the interface language (TextStringID).
''' </summary>
Public Class BxForm
    Inherits Form
    Implements ILanguageObserver

    Private myTextStringID As Integer = -1

    Public Sub New()
        MyBase.New()
        StringProvider.AddLanguageObserver(Me)
    End Sub

    ''' <summary>ID of the title in the string table; 0 or less keeps the title as it is set.</summary>
    <DefaultValue(-1), Category("Language")>
    Public Property TextStringID As Integer
        Get
            Return myTextStringID
        End Get
        Set(value As Integer)
            myTextStringID = value
            LanguageChanged(Me)
        End Set
    End Property

    Public Overridable Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        If myTextStringID > 0 AndAlso Not IsDisposed Then
            Text = StringProvider.GetStringByID(myTextStringID, False)
        End If
    End Sub
End Class
