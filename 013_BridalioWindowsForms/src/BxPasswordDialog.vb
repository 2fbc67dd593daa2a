Imports System.ComponentModel
Imports Bridalio.Localizer

''' <summary>
''' Asks for a password: DescriptionID names the string that says what it is for; Password holds
''' what was typed. OK (or Enter) closes with OK, Cancel (or Escape) with Cancel.
''' </summary>
Public Class BxPasswordDialog
    Implements ILanguageObserver

    Private myDescriptionID As Integer = -1

    Public Sub New()
        InitializeComponent()
        StringProvider.AddLanguageObserver(Me)
    End Sub

    ''' <summary>ID of the description text in the string table; 0 or less keeps the text.</summary>
    <DefaultValue(-1)>
    Public Property DescriptionID As Integer
        Get
            Return myDescriptionID
        End Get
        Set(value As Integer)
            myDescriptionID = value
            LanguageChanged(Me)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Password As String
        Get
            Return TxtPassword.Text
        End Get
        Set(value As String)
            TxtPassword.Text = If(value, "")
        End Set
    End Property

    Public Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        If myDescriptionID > 0 AndAlso Not IsDisposed Then
            LblDescription.Text = StringProvider.GetStringByID(myDescriptionID, False)
        End If
    End Sub

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        TxtPassword.Focus()
    End Sub
End Class
