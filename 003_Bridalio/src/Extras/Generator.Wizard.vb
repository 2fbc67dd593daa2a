Imports System.IO
Imports Bridalio.Localizer

Namespace Bridalio.Progstudio

    Partial Public Class Generator

        ''' <summary>The files the LCD character set is saved to and loaded from.</summary>
        Friend Const LcdCharacterSetFilter As String = "LCD character set (*.lcd)|*.lcd|All files (*.*)|*.*"

        ''' <summary>
        ''' Builds the wizard: the two timer pages on the timer tab, the character editor in the
        ''' special characters group, and the texts of the current language.
        ''' </summary>
        Public Sub New()
            InitializeComponent()

            ' Until the project template passes the chosen clock, the timers count with the
            ' defaults a timer uses outside the wizard: 24 MHz and divider 12.
            DelayAccFactor = 24
            LineCount = 12
            ProjectSettings = New BxProjectmanagerSettings()

            UpdateTimer = New Timer() With {.Name = "UpdateTimer", .Dock = DockStyle.Top}
            PollTimer = New Timer() With {.Name = "PollTimer", .Dock = DockStyle.Top}
            ' Controls docked at the top stack in reverse order: timer 0 ends up above timer 1.
            IrqTab.Controls.Add(PollTimer)
            IrqTab.Controls.Add(UpdateTimer)

            CharEditor = New LCDCharEditor() With {.Name = "CharEditor", .Location = New Point(10, 40)}
            LcdGroupSpecialChars.Controls.Add(CharEditor)

            ' Sets every text, the timers' ones included.
            StringProvider.AddLanguageObserver(Me)
            UpdateControlStates(Me, EventArgs.Empty)
            UpdateTimerDelays()
        End Sub

        ''' <summary>Writes the character editor's characters to the file.</summary>
        Friend Sub SaveLcdCharacters(ByVal path As String)
            CharEditor.SaveToFile(path)
        End Sub

        ''' <summary>Replaces the character editor's characters by those of the file.</summary>
        Friend Sub LoadLcdCharacters(ByVal path As String)
            CharEditor.LoadFromFile(path)
        End Sub

        Private Sub BtnLoadLCD_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLoadLCD.Click
            Using dialog As New OpenFileDialog()
                dialog.Filter = LcdCharacterSetFilter
                If dialog.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Return
                Try
                    LoadLcdCharacters(dialog.FileName)
                Catch ex As IOException
                    MsgBox(StringProvider.Strings.Files.Messages.CantFindFile & dialog.FileName, MsgBoxStyle.Exclamation, Text)
                Catch ex As FormatException
                    MsgBox(StringProvider.Strings.Files.Messages.BadFileFormat, MsgBoxStyle.Exclamation, Text)
                End Try
            End Using
        End Sub

        Private Sub BtnSaveLCD_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnSaveLCD.Click
            Using dialog As New SaveFileDialog()
                dialog.Filter = LcdCharacterSetFilter
                If dialog.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Return
                SaveLcdCharacters(dialog.FileName)
            End Using
        End Sub

        ''' <summary>
        ''' The info line (clock and divider the delays are computed for) sits left of the OK and
        ''' Cancel buttons: a longer text is cut with an ellipsis instead of running under them.
        ''' </summary>
        Private Sub LblInfo_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LblInfo.TextChanged
            LblInfo.AutoSize = False
            LblInfo.AutoEllipsis = True
            LblInfo.Width = BtnFinish.Left - LblInfo.Left - 4
        End Sub

    End Class

End Namespace
