Imports System.Windows.Forms
Imports Bridalio.Localizer

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Drop-down of interface languages whose captions are rebuilt in the current language on every
    ''' language change.
    ''' </summary>
    Public Class BxLanguageCombobox
        Inherits ComboBox
        Implements ILanguageObserver

        Public Sub New()
            Me.DropDownStyle = ComboBoxStyle.DropDownList
            Localizer.StringProvider.AddLanguageObserver(Me)
        End Sub

        Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
            ' The items are always added in the same fixed order, so the old index points to the
            ' same language after relabelling. With nothing selected (-1), Automatic is chosen.
            Dim CurrentIndex As Integer = Math.Max(0, Me.SelectedIndex)
            Me.BeginUpdate()

            Me.Items.Clear()
            Me.Items.Add(New BxLanguageComboboxItem(StringProvider.Strings.Languages.Automatic, LanguageEnum.Automatic))
            Me.Items.Add(New BxLanguageComboboxItem(StringProvider.Strings.Languages.English, LanguageEnum.English))
            Me.Items.Add(New BxLanguageComboboxItem(StringProvider.Strings.Languages.German, LanguageEnum.German))
            Me.SelectedIndex = CurrentIndex

            Me.EndUpdate()
        End Sub

        Public Property Language() As Localizer.LanguageEnum
            Get
                Dim Itm As BxLanguageComboboxItem = TryCast(Me.SelectedItem, BxLanguageComboboxItem)

                ' Nothing selected counts as Automatic.
                Dim RetLng As LanguageEnum = LanguageEnum.Automatic
                If Itm IsNot Nothing Then
                    RetLng = Itm.language
                End If
                Return RetLng
            End Get
            Set(ByVal value As Localizer.LanguageEnum)
                ' A value not found among the items leaves the selection unchanged.
                For Index As Integer = 0 To Me.Items.Count - 1 Step 1
                    Dim itm As BxLanguageComboboxItem = TryCast(Me.Items(Index), BxLanguageComboboxItem)
                    If itm IsNot Nothing Then
                        If itm.language = value Then
                            Me.SelectedIndex = Index
                            Exit For
                        End If
                    End If
                Next
            End Set
        End Property

        ''' <summary>
        ''' Format: "languageEnum" e.g. "German"
        ''' </summary>
        Public Property LanguageStringID() As String
            Get
                Return Language.ToString
            End Get
            Set(ByVal value As String)
                Dim newLang As LanguageEnum = LanguageEnum.Automatic

                ' Enum.Parse throws on null, empty or unknown names, and each of these falls back
                ' to Automatic.
                Try
                    newLang = CType(System.Enum.Parse(GetType(LanguageEnum), value), LanguageEnum)
                Catch ex As Exception
                    newLang = LanguageEnum.Automatic
                End Try
                Language = newLang
            End Set
        End Property

    End Class

End Namespace
