Imports Bridalio.Progstudio

Namespace ProgStudioCommands
    Friend Class OptionsCommand
        Inherits BxAbstractProgStudioCommand

        Private Shared mvarInstance As OptionsCommand


        ''' <summary>
        ''' One shared instance. The aProgstudio argument is used only on the first call.
        ''' </summary>
        Public Shared Function GetInstance(ByVal aProgstudio As BxProgStudio) As OptionsCommand
            If (mvarInstance Is Nothing) Then
                mvarInstance = New OptionsCommand(aProgstudio)
            End If
            Return mvarInstance
        End Function


        Private Sub New(ByVal aProgstudio As BxProgStudio)
            MyBase.New(aProgstudio)

            ' Because only one instance is ever built, this handler is attached once.
            AddHandler ProgStudio.BtnOptions.Activate, AddressOf OnExecute
        End Sub


        Public Overrides Sub Execute()
            Using Dialog As New ProgStudioOptionsDialog()
                ' Settings are pushed out only on OK; a cancelled dialog leaves editors and panels
                ' unchanged.
                If Dialog.ShowDialog() = DialogResult.OK Then
                    ApplySettings()
                End If
            End Using
        End Sub


        Private Sub ApplySettings()

            For Each dock As TD.SandDock.DockControl In ProgStudio.SandDockManager1.GetDockControls()
                Dim src As BxSourceEditor
                ' Dock controls that are not source editors are skipped.
                If EasyCast.ToSourceEditor(src, dock) Then src.ApplySettingsToEditor()
            Next
            ProgStudio.Recent.Refresh()
            ProgStudio.Projectmanager1.ShowNodeTooltips = Bridalio.Software.Settings.ProgStudio.Projectmanager.ShowTooltipps

            ' Refreshes the status bar's line and column text so it follows the new settings.
            ProgStudio.Commands(PsCommands.UpdateLineColumnTextOfStatusbar).Execute()
            ProgStudio.ApplyAutoSaveSettings()
            ProgStudio.ApplySettings()
        End Sub

    End Class
End Namespace
