Imports System.Globalization
Imports Bridalio.Progstudio
Imports Bridalio.Shared

Namespace StatusBarUpdates
    ''' <summary>
    ''' Single shared instance, so the tab-change handler is attached only once.
    ''' </summary>
    Friend Class StatusBarUpdateCommand
        Inherits BxAbstractProgStudioCommand

        Private Shared _instance As StatusBarUpdateCommand

        ''' <summary>
        ''' The ide argument is used only on the first call; later calls return the existing
        ''' instance.
        ''' </summary>
        Public Shared Function GetInstance(ByVal ide As BxProgStudio) As StatusBarUpdateCommand
            If _instance Is Nothing Then
                _instance = New StatusBarUpdateCommand(ide)
            End If
            Return _instance
        End Function

        Public Overrides Sub Execute()
            Dim editor As IEditor = ProgStudio.EditorInfo.ActiveEditor
            With ProgStudio
                Try
                    Dim lineBase As Int32 = Bridalio.Software.Settings.ProgStudio.SourceEditor.LineNumberBase
                    Dim colBase As Int32 = Bridalio.Software.Settings.ProgStudio.SourceEditor.ColumnNumberBase
                    If (Not editor Is Nothing) Then
                        .StatusLine.Text = String.Format(CultureInfo.CurrentCulture, Bridalio.Localizer.StringProvider.Strings.Statusbar.LineX, editor.Line + lineBase)
                        .StatusColumn.Text = String.Format(CultureInfo.CurrentCulture, Bridalio.Localizer.StringProvider.Strings.Statusbar.ColumnX, editor.Column + colBase)
                        .StatusOffset.Text = String.Format(CultureInfo.CurrentCulture, Bridalio.Localizer.StringProvider.Strings.Statusbar.OffsetX, editor.Offset)
                    Else
                        ' Fields are blanked when no editor is active.
                        .StatusLine.Text = ""
                        .StatusColumn.Text = ""
                        .StatusOffset.Text = ""
                    End If
                Catch ex As Exception
                    ' Any failure shows fixed placeholder texts rather than localized strings.
                    .StatusLine.Text = "Zeile: -"
                    .StatusColumn.Text = "Spalte: -"
                    .StatusOffset.Text = "Offset: -"
                End Try
            End With
        End Sub

        Private Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.SandDockManager1.ActiveTabbedDocumentChanged, AddressOf OnExecute
        End Sub
    End Class

End Namespace
