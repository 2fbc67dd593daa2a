Imports Bridalio.Progstudio.GeneratorControls
Imports System.Globalization
Imports Bridalio.Localizer
Imports System.Text
Imports Bridalio.Windows.Forms
Imports System.Windows.Forms

Namespace Bridalio.Progstudio
Partial Public Class Generator
    Inherits System.Windows.Forms.Form
	Implements ILanguageObserver

    Private Sub AppendDelayCode(ByVal e As DelayControl, ByVal g As StringBuilder, ByVal m As StringBuilder)
        Dim Zeitdauer As Double = e.GetDelayTimeInMilliseconds
        Dim NameOfCounter As String = e.Label

        g.AppendLine()
        ' The invariant culture keeps the emitted source identical on every locale; the format
        ' shows at most three decimals.
        g.AppendLine(IndentFourSpaces(String.Format(StringProvider.Strings.ProjectManager.Generator.SourceTemplates.DelayHeaderInGeneratedSourceCode, Zeitdauer.ToString("#,#0.###", NumberFormatInfo.InvariantInfo))))

        ' CInt rounds to the nearest integer and throws OverflowException past Integer range.
        ' Example: 1 ms with Quarz 12 and Teiler 12 gives 1000.
        Dim DelayValue As Integer = CInt(Zeitdauer * Quarz * 1000 / Teiler)

        g.AppendLine(IndentFourSpaces(NameOfCounter) & StringTable.StringTable.TwDuQa6R2s(66860))

        g.Append(GenerateLcdLines(DelayValue, NameOfCounter, e.UseAccumulatorForDelay))
        g.AppendLine(FormatInstructionLine("RET", New String() {}))
    End Sub

    Private Sub AppendDelayBlocks(ByVal e As StringBuilder, ByVal g As StringBuilder, ByVal m As StringBuilder)
        m.AppendLine(FormatTableRow(StringTable.StringTable.TwDuQa6R2s(66876), StringTable.StringTable.TwDuQa6R2s(66906), StringTable.StringTable.TwDuQa6R2s(66918)))
        m.AppendLine(FormatTableRow(StringTable.StringTable.TwDuQa6R2s(66926), StringTable.StringTable.TwDuQa6R2s(66956), StringTable.StringTable.TwDuQa6R2s(66968)))
        m.AppendLine(FormatTableRow(StringTable.StringTable.TwDuQa6R2s(66976), StringTable.StringTable.TwDuQa6R2s(67006), StringTable.StringTable.TwDuQa6R2s(67018)))

        ' Routines are emitted in the container's control order, and children other than
        ' DelayControl are skipped.
        For Each ctl As Control In DelayContainer.Controls
            Dim p = TryCast(ctl, DelayControl)
            If p IsNot Nothing Then
                AppendDelayCode(p, e, g)
            End If
        Next

    End Sub
End Class
End Namespace
