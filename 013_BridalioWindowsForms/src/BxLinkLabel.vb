Imports System.ComponentModel
Imports Bridalio.Localizer

''' <summary>
''' Link label whose text follows the interface language (TextStringID, TextWithColon).
''' </summary>
Public Class BxLinkLabel
    Inherits LinkLabel
    Implements ILanguageObserver

    Private myTextStringID As Integer = -1
    Private myTextWithColon As Boolean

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
            Return myTextStringID
        End Get
        Set(value As Integer)
            myTextStringID = value
            LanguageChanged(Me)
        End Set
    End Property

    <DefaultValue(False), Category("Language")>
    Public Property TextWithColon As Boolean
        Get
            Return myTextWithColon
        End Get
        Set(value As Boolean)
            myTextWithColon = value
            LanguageChanged(Me)
        End Set
    End Property

    ''' <summary>True: the link is underlined only while the mouse is over it.</summary>
    <DefaultValue(False)>
    Public Property AutoHideUnderline As Boolean
        Get
            Return LinkBehavior = LinkBehavior.HoverUnderline
        End Get
        Set(value As Boolean)
            LinkBehavior = If(value, LinkBehavior.HoverUnderline, LinkBehavior.SystemDefault)
        End Set
    End Property

    Public Overridable Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        If myTextStringID > 0 AndAlso Not IsDisposed Then
            Text = StringProvider.GetStringByID(myTextStringID, myTextWithColon)
        End If
    End Sub
End Class
