Imports System.ComponentModel
Imports Bridalio.Localizer

''' <summary>
''' Tool strip button whose text follows the interface language (TextStringID).
''' </summary>
Public Class BxToolStripButton
    Inherits ToolStripButton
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
    Public Property TextStringID As Integer
        Get
            Return myStringID
        End Get
        Set(value As Integer)
            myStringID = value
            LanguageChanged(Me)
        End Set
    End Property

    ''' <summary>Keys that click the button while its tool strip's window has the focus.</summary>
    <DefaultValue(GetType(Keys), "None")>
    Public Property ShortcutKeys As Keys

    Protected Overrides Function ProcessCmdKey(ByRef m As Message, keyData As Keys) As Boolean
        If ShortcutKeys <> Keys.None AndAlso keyData = ShortcutKeys AndAlso Enabled AndAlso Visible Then
            PerformClick()
            Return True
        End If
        Return MyBase.ProcessCmdKey(m, keyData)
    End Function

    Public Overridable Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        If myStringID > 0 AndAlso Not IsDisposed Then
            Text = StringProvider.GetStringByID(myStringID, False)
        End If
    End Sub
End Class
