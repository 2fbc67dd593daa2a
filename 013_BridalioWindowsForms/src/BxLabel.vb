Imports System.ComponentModel
Imports Bridalio.Localizer

''' <summary>
''' Label whose text follows the interface language: TextStringID names the string, and
''' TextWithColon appends the colon the language uses. SkipEvents lets mouse input pass through
''' the label to the control below it.
''' </summary>
Public Class BxLabel
    Inherits Label
    Implements ILanguageObserver

    Private Const WM_NCHITTEST As Integer = &H84
    Private Const HTTRANSPARENT As Integer = -1

    Private myTextStringID As Integer = -1
    Private myTextWithColon As Boolean
    Private mySkipEvents As Boolean

    Public Sub New()
        MyBase.New()
        StringProvider.AddLanguageObserver(Me)
    End Sub

    ''' <summary>
    ''' ID of the label's text in the string table; 0 or less keeps the text as it is set.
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

    ''' <summary>
    ''' True: the label answers no mouse input, which goes to the control beneath it.
    ''' </summary>
    <DefaultValue(False)>
    Public Property SkipEvents As Boolean
        Get
            Return mySkipEvents
        End Get
        Set(value As Boolean)
            mySkipEvents = value
        End Set
    End Property

    Public Overridable Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        If myTextStringID > 0 AndAlso Not IsDisposed Then
            Text = StringProvider.GetStringByID(myTextStringID, myTextWithColon)
        End If
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        If mySkipEvents AndAlso m.Msg = WM_NCHITTEST AndAlso Not DesignMode Then
            m.Result = New IntPtr(HTTRANSPARENT)
            Return
        End If
        MyBase.WndProc(m)
    End Sub
End Class
