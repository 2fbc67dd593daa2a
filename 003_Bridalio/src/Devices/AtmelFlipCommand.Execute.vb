Imports Bridalio.Localizer
Imports Bridalio.Software

Namespace Bridalio.Progstudio

    Partial Public Class AtmelFlipCommand

        ''' <summary>
        ''' Programs the Intel hex file of the active system through Atmel FLIP's batchisp, after
        ''' asking (unless one-click ISP is set); the tool's output goes to the output window.
        ''' </summary>
        Public Overrides Sub Execute()
            If Not CreateIntelHexFile() Then
                MsgBox(StringProvider.Strings.ISP.Messages.UnableToProgramTheFirmwareBecause & ":" & vbCrLf &
                       If(ProgStudio.Projectmanager1.ActiveSystem Is Nothing, StringProvider.Strings.ISP.Messages.ThereIsNoActiveSystemPresent, StringProvider.Strings.ISP.Messages.TheIntelHexOutputIsntEnabled) & ".", MsgBoxStyle.Information, My.Application.Info.ProductName)
                Return
            End If

            Dim outFolder As String = ProgStudio.Projectmanager1.Project.GetActiveSystem.Out.FileSystemPath
            Dim hexFiles() As String = If(IO.Directory.Exists(outFolder), IO.Directory.GetFiles(outFolder, "*" & Settings.ProgStudio.Assembler.IntelHexExtention), New String() {})
            If hexFiles.Length <> 1 Then
                MsgBox(If(hexFiles.Length = 0, StringProvider.Strings.ISP.Messages.TheOutputDirectoryDoesntContainAHexFile, StringProvider.Strings.ISP.Messages.ThereAreMoreThenOneHexfilesInOutputFolder), MsgBoxStyle.Information, My.Application.Info.ProductName)
                Return
            End If

            If Not Settings.ProgStudio.AtmelFlip.OneClickISP Then
                Using dialog As New IspDialog()
                    If dialog.ShowDialog(ProgStudio) <> DialogResult.Yes Then Return
                End Using
            End If

            mAtmelFlip = New AtmelFlipInterface(ProgStudio) With {.BufferFilepath = hexFiles(0)}
            mLineCount = 0
            ProgStudio.WindowOutput.Open(TD.SandDock.WindowOpenMethod.OnScreenActivate)
            ProgStudio.OutputList.AddLine(StringProvider.Strings.ISP.Messages.ProgrammingOfISPDeviceStarted)
            Dim worker As New Threading.Thread(AddressOf mAtmelFlip.StartBatchISP) With {.IsBackground = True}
            worker.Start()
        End Sub

    End Class

End Namespace
