Imports Bridalio.Hardware
Imports Bridalio.Shared.CALTAVEX

Public Class SaveChipListCommand
    Inherits RemoteCommand

#Region "Constructors"

    Public Sub New()
    End Sub

#End Region

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        Dim bxRcp As ProgExpress.BxRemoteControl = context.RemoteControl


        ' Uses the programmer, hardware version and path set by the Chiplist commands; an
        ' unwritable path skips saving silently.
        If BxFileInfo.IsWriteable(bxRcp.ChipListSavePath) Then
            BxChipListExport.Singleton.SaveChipListFile(bxRcp.ChiplistProgrammer, bxRcp.ChiplistHardwareVersion, bxRcp.ChipListSavePath)
        End If
    End Sub
End Class
