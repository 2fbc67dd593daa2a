''' <summary>
''' The programmer panel works on a hex data control: the programmer and chip chosen here are the
''' control's, and its buttons run the control's chip jobs.
''' </summary>
Partial Public Class BxHexDataProgrammer

    Private mEditor As BxHexDataControl

    ''' <summary>The hex data control the panel works on.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Editor As BxHexDataControl
        Get
            Return mEditor
        End Get
        Set(value As BxHexDataControl)
            mEditor = value
            If value IsNot Nothing AndAlso ChooseProgrammer1.SelectedBxProgrammer IsNot Nothing AndAlso value.SelectedProgrammer Is Nothing Then
                value.SelectedProgrammer = ChooseProgrammer1.SelectedBxProgrammer
            End If
        End Set
    End Property

    Private Sub ChooseProgrammer1_ProgrammerSelectionChanged(sender As Object, programmer As BXProgrammer) Handles ChooseProgrammer1.ProgrammerSelectionChanged
        ChooseChip1.Programmer = programmer
        ChooseChipSettings1.UsesCodeSnippets = programmer IsNot Nothing AndAlso programmer.UsesCodeSnippets
        If mEditor IsNot Nothing Then mEditor.SelectedProgrammer = programmer
    End Sub

    Private Sub ChooseChip1_ChipVariantChanged(sender As Object, e As EventArgs) Handles ChooseChip1.ChipVariantChanged
        ChooseChipSettings1.ChipVariantID = ChooseChip1.ChipVariantID
        If mEditor IsNot Nothing Then
            mEditor.SetChipVariant(ChooseChip1.ChipVariantID, ChooseChip1.ChipVariantName)
            mEditor.RefreshSocketImage()
        End If
    End Sub

    ''' <summary>Each button runs the chip job of the control's button of the same job.</summary>
    Private Sub JobButton_Click(sender As Object, e As EventArgs) Handles B_Process.Click, BxRibbonButton1.Click, BxRibbonButton2.Click, BxRibbonButton3.Click,
            BxRibbonButton4.Click, BxRibbonButton5.Click, BxRibbonButton6.Click, BxRibbonButton7.Click
        If mEditor Is Nothing Then Return
        Dim jobButtons As New Dictionary(Of Object, ToolStripItem) From {
            {B_Process, mEditor.VerifySignatureButton2}, {BxRibbonButton1, mEditor.EraseButton2}, {BxRibbonButton2, mEditor.EmptyCheckButton2},
            {BxRibbonButton3, mEditor.ReadButton2}, {BxRibbonButton4, mEditor.WriteButton2}, {BxRibbonButton5, mEditor.CompareButton2},
            {BxRibbonButton6, mEditor.SetProtectionBitsButton2}, {BxRibbonButton7, mEditor.DeleteProtectionBitsButton2}}
        If jobButtons.ContainsKey(sender) Then jobButtons(sender).PerformClick()
    End Sub

End Class
