Imports System.Text
Imports Bridalio.Localizer

Namespace Bridalio.Progstudio
Partial Public Class Generator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each builder receives its own part of the generated LCD source. Within a builder, lines
    ''' appear in the order they are appended here.
    ''' </summary>
    Private Sub BuildLcdSourceCode(sbmix As StringBuilder, sbml As StringBuilder, sbp10 As StringBuilder, sbpVar As StringBuilder, sbpmblvar As StringBuilder, sbpmblc As StringBuilder, sbpmblp As StringBuilder, mblp As StringBuilder)
        ' When code creation is not selected, nothing is appended to any builder.
        If Not RadioLCDCreateCode.Checked Then Exit Sub

        sbpmblc.AppendLine(FormatTableRow(StringTable.StringTable.GetString(70384), StringTable.StringTable.GetString(70402), StringTable.StringTable.GetString(70414)))
        sbpmblc.AppendLine(FormatTableRow(StringTable.StringTable.GetString(70424), StringTable.StringTable.GetString(70440), LcdTextboxRegisterSelect.Text))
        sbpmblc.AppendLine(FormatTableRow(StringTable.StringTable.GetString(70450), StringTable.StringTable.GetString(70466), LcdTextboxReadWrite.Text))
        sbpmblc.AppendLine(FormatTableRow(StringTable.StringTable.GetString(70476), StringTable.StringTable.GetString(70500), LcdTextboxEnable.Text))


        If LcdRadio8Wire.Checked Then sbpmblc.AppendLine(FormatTableRow(StringTable.StringTable.GetString(70510), StringTable.StringTable.GetString(70526), LcdTextBoxData0.Text))
        If LcdRadio8Wire.Checked Then sbpmblc.AppendLine(FormatTableRow(StringTable.StringTable.GetString(70536), StringTable.StringTable.GetString(70552), LcdTextBoxData1.Text))
        If LcdRadio8Wire.Checked Then sbpmblc.AppendLine(FormatTableRow(StringTable.StringTable.GetString(70562), StringTable.StringTable.GetString(70578), LcdTextBoxData2.Text))
        If LcdRadio8Wire.Checked Then sbpmblc.AppendLine(FormatTableRow(StringTable.StringTable.GetString(70588), StringTable.StringTable.GetString(70604), LcdTextBoxData3.Text))
        sbpmblc.AppendLine(FormatTableRow(StringTable.StringTable.GetString(70614), StringTable.StringTable.GetString(70630), LcdTextBoxData4.Text))
        sbpmblc.AppendLine(FormatTableRow(StringTable.StringTable.GetString(70640), StringTable.StringTable.GetString(70656), LcdTextBoxData5.Text))
        sbpmblc.AppendLine(FormatTableRow(StringTable.StringTable.GetString(70666), StringTable.StringTable.GetString(70682), LcdTextBoxData6.Text))
        sbpmblc.AppendLine(FormatTableRow(StringTable.StringTable.GetString(70692), StringTable.StringTable.GetString(70708), LcdTextBoxData7.Text))


        If LcdCheckboxUserChars.Checked Then
            sbpVar.AppendLine(IndentFourSpaces(StringTable.StringTable.GetString(70718)))
            sbpVar.Append(Me.CharEditor.GetCharDefinitions)
            sbmix.AppendLine(StringTable.StringTable.GetString(70750))
        End If

        If LcdRadio8Wire.Checked Then
            sbpmblp.AppendLine(StringTable.StringTable.GetString(70804))
        End If

        ' b is only used when TryGetCommonPrefix returns True. Then it is written both as an extra
        ' sbpmblp line and as a table row.
        Dim b As String = Nothing
        If TryGetCommonPrefix(b) Then
            sbpmblp.AppendLine(StringTable.StringTable.GetString(70856))
            sbpmblc.AppendLine(FormatTableRow(StringTable.StringTable.GetString(70906), StringTable.StringTable.GetString(70928), b))
        End If

        ' The enabled state of the line labels stands for the configured number of display lines.
        ' The same label flags decide which row addresses are written below.
        If Me.LabelAddressOfLine2.Enabled Then
            sbpmblp.AppendLine(StringTable.StringTable.GetString(70940))
        End If

        sbml.AppendLine(FormatTableRow(StringTable.StringTable.GetString(70990), StringTable.StringTable.GetString(71022), LcdTextboxRow0Address.Text))
        If Me.LabelAddressOfLine2.Enabled Then sbml.AppendLine(FormatTableRow(StringTable.StringTable.GetString(71032), StringTable.StringTable.GetString(71064), LcdTextboxRow1Address.Text))
        If Me.LabelAddressOfLine3.Enabled Then sbml.AppendLine(FormatTableRow(StringTable.StringTable.GetString(71074), StringTable.StringTable.GetString(71106), LcdTextboxRow2Address.Text))
        If Me.LabelAddressOfLine4.Enabled Then sbml.AppendLine(FormatTableRow(StringTable.StringTable.GetString(71116), StringTable.StringTable.GetString(71148), LcdTextboxRow3Address.Text))


        ' The substitution runs before parsing because parsing uses invariant formatting, not the
        ' user's culture.
        Dim sDelay = LcdTextboxSendDelay.Text
        sDelay = sDelay.Replace(StringTable.StringTable.GetString(71158), StringTable.StringTable.GetString(71164))

        Dim sVarNameCyclesDiv5 As String = StringTable.StringTable.GetString(71170)
        Dim dVal As Double
        Dim i As Integer

        ' Text that does not parse leaves the whole delay block out of sbp10. NumberStyles.Any
        ' also accepts signs, thousands separators, exponents and currency symbols.
        If Double.TryParse(sDelay, System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.InvariantInfo, dVal) Then
            sbp10.AppendLine()
            sbp10.AppendLine(IndentFourSpaces(String.Format(StringProvider.Strings.ProjectManager.Generator.SourceTemplates.DelayHeaderInGeneratedSourceCode, dVal.ToString(StringTable.StringTable.GetString(71198), System.Globalization.NumberFormatInfo.InvariantInfo))))

            ' Cycle count is delay times Quarz times 1000 divided by Teiler. For example, a delay
            ' of 40 with Quarz 8 and Teiler 5 gives 40 * 8 * 1000 / 5 = 64000. CInt rounds halves
            ' to the nearest even number. It throws OverflowException if the result leaves the
            ' Integer range, and that includes a Teiler of zero.
            i = CInt(dVal * Me.Quarz * 1000 / Me.Teiler)

            sbp10.AppendLine(IndentFourSpaces(sVarNameCyclesDiv5) & StringTable.StringTable.GetString(71218))
            sbp10.Append(GenerateLcdLines(i, sVarNameCyclesDiv5, False))
            sbp10.AppendLine(FormatInstructionLine(StringTable.StringTable.GetString(71224), New String() {}))
        End If

        sbmix.AppendLine(StringTable.StringTable.GetString(71234))
        sbpmblvar.AppendLine(FormatInstructionLine(StringTable.StringTable.GetString(71270), New String() {StringTable.StringTable.GetString(71284)}))
        sbpmblvar.AppendLine(FormatInstructionLine(StringTable.StringTable.GetString(71304), New String() {StringTable.StringTable.GetString(71314), StringTable.StringTable.GetString(71326)}))
        sbpmblvar.AppendLine(Space(8) & StringTable.StringTable.GetString(71346))
        sbpmblvar.AppendLine(FormatInstructionLine(StringTable.StringTable.GetString(71392), New String() {StringTable.StringTable.GetString(71406)}))

        ' This is gated by the same checkbox as the character definitions above, so the call and
        ' the definitions appear together or not at all.
        If LcdCheckboxUserChars.Checked Then
            sbpmblvar.AppendLine(FormatInstructionLine(StringTable.StringTable.GetString(71438), New String() {StringTable.StringTable.GetString(71452)}))
        End If


        mblp.AppendLine(IndentFourSpaces(StringTable.StringTable.GetString(71498)))
        ' The localized hello-world text is placed between two string-table pieces to form the
        ' instruction's first argument.
        mblp.AppendLine(FormatInstructionLine(StringTable.StringTable.GetString(71518), New String() {StringTable.StringTable.GetString(71526) & StringProvider.Strings.Common.HelloWorld & StringTable.StringTable.GetString(71532), StringTable.StringTable.GetString(71538)}))

    End Sub
End Class
End Namespace
