Imports Bridalio.Software
Imports Bridalio.Shared
Namespace Bridalio.Progstudio
Partial Public Class AtmelFlipCommand
    Inherits BxAbstractProgStudioCommand
    Private WithEvents mAtmelFlip As AtmelFlipInterface
    ''' <summary>
    ''' Number of tool output lines already copied to the output list; both handlers copy only the
    ''' lines after it.
    ''' </summary>
    Private mLineCount As Integer

    Public Sub New(ByVal owner As BxProgStudio)
        MyBase.New(owner)
        ' The three ISP buttons all run the same command.
        AddHandler ProgStudio.SpeedBtnISP.Activate, AddressOf OnExecute
        AddHandler ProgStudio.BtnISP.Activate, AddressOf OnExecute
        AddHandler ProgStudio.Projectmanager1.BtnActivateISP.Activate, AddressOf OnExecute
    End Sub

    ''' <summary>
    ''' True only when a project is open, it has an active system and Intel hex output is enabled.
    ''' </summary>
    Private Function CreateIntelHexFile() As Boolean
        If ProgStudio.Projectmanager1.Project IsNot Nothing Then
            Dim aktSys As Systemnode = ProgStudio.Projectmanager1.Project.GetActiveSystem
            If aktSys IsNot Nothing Then
                If Bridalio.Software.Settings.ProgStudio.Assembler.CreateIntelHexOutput Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    Private Sub mAtmelFlip_Done(ByVal sender As Object, ByVal e As System.EventArgs) Handles mAtmelFlip.Done
        Dim rows As New List(Of String)
        If mLineCount < mAtmelFlip.Lines.Count Then
            For i As Integer = Math.Max(mLineCount, 0) To mAtmelFlip.Lines.Count - 1
                rows.Add(mAtmelFlip.Lines(i))
            Next
        End If

        mLineCount = mAtmelFlip.Lines.Count

        ProgStudio.OutputList.BeginUpdate()
        ProgStudio.OutputList.AddRange(rows.ToArray)
        ProgStudio.OutputList.EndUpdate()

        ProgStudio.OutputList.ScrollDown()

    End Sub

    Private Sub mAtmelFlip_UpdateOutput(ByVal sender As Object, ByVal e As System.EventArgs) Handles mAtmelFlip.UpdateOutput
        Dim rows As New List(Of String)
        If mLineCount < mAtmelFlip.Lines.Count Then
            For i As Integer = Math.Max(mLineCount, 0) To mAtmelFlip.Lines.Count - 1
                ' Empty lines are skipped here but still counted, while Done copies them.
                If Not String.IsNullOrEmpty(mAtmelFlip.Lines(i)) Then
                    rows.Add(mAtmelFlip.Lines(i))
                End If
            Next
        End If

        mLineCount = mAtmelFlip.Lines.Count

        ProgStudio.OutputList.BeginUpdate()
        ProgStudio.OutputList.AddRange(rows.ToArray)
        ProgStudio.OutputList.EndUpdate()

        ProgStudio.OutputList.ScrollDown()
    End Sub

End Class
End Namespace
