Imports System.ComponentModel
Imports Bridalio.Localizer

''' <summary>
''' Drop-down button of a tool strip whose text follows the interface language (StringID).
''' </summary>
Public Class BxToolStripDropDownButton
    Inherits ToolStripDropDownButton
    Implements ILanguageObserver

    Private myStringID As Integer = -1

    Public Sub New()
        MyBase.New()
        StringProvider.AddLanguageObserver(Me)
    End Sub

    ''' <summary>
    ''' ID of the text in the string table; 0 or less keeps the text as it is set.
    ''' </summary>
    <DefaultValue(-1), Category("Language")>
    Public Property StringID As Integer
        Get
            Return myStringID
        End Get
        Set(value As Integer)
            myStringID = value
            LanguageChanged(Me)
        End Set
    End Property

    Public Overridable Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        If myStringID > 0 AndAlso Not IsDisposed Then
            Text = StringProvider.GetStringByID(myStringID, False)
        End If
    End Sub
End Class
