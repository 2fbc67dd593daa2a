Imports System.Text
Imports Bridalio.Compiler.Language.Files
Imports Bridalio.Localizer
Imports Bridalio.Software

Namespace Bridalio.Progstudio

Partial Public Class Generator
    Inherits System.Windows.Forms.Form
    Implements ILanguageObserver

#Region "Routines used by wizard.."
    ''' <summary>
    ''' Emits delay code for wanted cycles. The range of wanted picks one, two, three or four nested
    ''' counters; cycles left after the loops become filler lines or a nested call.
    ''' </summary>
    Private Function GenerateLcdLines(ByVal wanted As Integer, ByVal delayname As String, ByVal savesreg As Boolean) As String
        ' In/out:         none
        ' loop cycles:    4
        ' call/jump:      2        call/jump+ret needs 4
        ' 4 + 2 + 4 = 10

        Dim src As New StringBuilder()
        wanted -= 4
        If savesreg Then wanted -= 2 'saves one register only => 2 cycles

        If wanted < 12 Then
            ' A negative count, reachable when the saved register takes wanted below zero, emits
            ' no lines.
            For i = 0 To wanted
                src.AppendLine(FormatInstructionLine(Localizer.Resource.SEmptyCodeLine))
            Next
        ElseIf wanted <= 3070 Then
            ' Fixed cost of the two-level form comes off before the search; the three- and
            ' four-level forms take 14 and 18.
            wanted -= 10

            Dim diff As Integer = wanted
            Dim r1 As Integer = 0
            Dim r2 As Integer = 0

            Dim v As Integer, tmp As Integer

            ' Each pass of this loop costs m2 + 2 cycles, so 255 passes at m2 = 10 cover 3060
            ' cycles. With the 10 taken off first, that gives the 3070 limit. Example: 90 left
            ' picks m2 = 0, v = 45, remainder 0.
            For m2 = 0 To 10
                ' "/" divides as Double and Floor rounds down before the Integer store, so v times
                ' the divisor never exceeds wanted. The divisor is never zero.
                v = Math.Floor(wanted / (m2 + 2))

                ' Strict "<" keeps the first, smallest m2 on ties. If nothing beats the start
                ' value, v stays 0.
                If (wanted - (m2 + 2) * (v)) < diff AndAlso v <= 255 Then
                    diff = wanted - (m2 + 2) * (v)
                    r1 = v
                    r2 = m2
                End If
            Next

            v = r1
            tmp = r2

            wanted -= (tmp + 2) * (v)

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Loop, "1"))
            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Loop2, "2"))

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SMovR31, Localizer.Resource.SRegR31, Localizer.Resource.SImmediatePrefix & FormatDataValue(v)))
            src.AppendLine(IndentFourSpaces(Localizer.Resource.SWaitR31Enter2 + delayname + Localizer.Resource.SWaitR31AfterDelayname))

            Do While (tmp > 0)
                src.AppendLine(FormatInstructionLine(Localizer.Resource.SDecR31))
                tmp -= 1
            Loop

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SJNZR31, Localizer.Resource.SRegR31, Localizer.Resource.SWaitR31Enter2 & delayname))

            ' One SEmptyCodeLine for each cycle the loop left over.
            While wanted > 0
                src.AppendLine(FormatInstructionLine(Localizer.Resource.SEmptyCodeLine))
                wanted -= 1
            End While

            ' Closing lines pair with the opening ones in reverse order.
            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Code, Localizer.Resource.SWaitR31Saved2))
            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Entry, Localizer.Resource.SWaitR31Saved1))
        ElseIf wanted <= 781344 Then

            wanted -= 14

            Dim diff As Integer = wanted
            Dim r1 As Integer = 0
            Dim r2 As Integer = 0
            Dim r3 As Integer = 0

            Dim v As Integer, tmp As Integer

            ' Each outer pass costs (m2 + 2) * m3 + 4 cycles, e.g. 24 for m2 = 0, m3 = 10. The
            ' divisor is never below 4.
            For m3 = 0 To 255
                For m2 = 0 To 10
                    v = Math.Floor(wanted / ((m2 + 2) * (m3) + 4))
                    If (wanted - ((m2 + 2) * (m3) + 4) * (v)) < diff AndAlso v <= 255 Then
                        diff = wanted - ((m2 + 2) * (m3) + 4) * (v)
                        r1 = v
                        r2 = m2
                        r3 = m3
                    End If
                Next
            Next

            v = r1
            tmp = r2
            Dim tmp2 As Integer = r3

            wanted -= ((tmp + 2) * (tmp2) + 4) * (v)

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Loop2, "1"))

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Loop2, "2"))

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Loop, "3"))

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SMovR31, Localizer.Resource.SRegR31, Localizer.Resource.SImmediatePrefix & FormatDataValue(v)))
            src.AppendLine(IndentFourSpaces(Localizer.Resource.SWaitR31Enter2 + delayname + Localizer.Resource.SWaitR31AfterDelayname))

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SMovR30, Localizer.Resource.SRegR30, Localizer.Resource.SImmediatePrefix & FormatDataValue(tmp2)))
            src.AppendLine(IndentFourSpaces(Localizer.Resource.SWaitR31Enter3 + delayname + Localizer.Resource.SWaitR31AfterDelayname))

            Do While (tmp > 0)
                src.AppendLine(FormatInstructionLine(Localizer.Resource.SDecR31))
                tmp -= 1
            Loop

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SDjnzR30, Localizer.Resource.SRegR30, Localizer.Resource.SWaitR31Enter3 & delayname))

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SJNZR31, Localizer.Resource.SRegR31, Localizer.Resource.SWaitR31Enter2 & delayname))

            While wanted > 0
                src.AppendLine(FormatInstructionLine(Localizer.Resource.SEmptyCodeLine))
                wanted -= 1
            End While

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Code, Localizer.Resource.SWaitR31Saved3))
            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Code, Localizer.Resource.SWaitR31Saved2))
            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Entry, Localizer.Resource.SWaitR31Saved1))
        ElseIf wanted <= 199107080 Then
            wanted -= 18

            Dim diff As Integer = wanted
            Dim r1 As Integer = 0
            Dim r2 As Integer = 0
            Dim r3 As Integer = 0
            Dim r4 As Integer = 0

            Dim d As Integer, v As Integer, tmp As Integer
            Dim m3 As Integer

            Dim stop_loop As Integer
            stop_loop = 0

            For m4 = 0 To 255
                ' The middle and innermost counters always share one value, so the search covers
                ' only 256 x 11 pairs. The largest divisor is 780812 (m3 = m4 = 255, m2 = 10).
                m3 = m4
                For m2 = 0 To 10
                    v = Math.Floor(wanted / (m3 * (m4 * (m2 + 2) + 2) + 2))
                    d = wanted - v * (m3 * (m4 * (m2 + 2) + 2) + 2)
                    If d < diff AndAlso v <= 255 Then
                        diff = d
                        r1 = v
                        r2 = m2
                        r3 = m3
                        r4 = m4

                        ' A remainder under 10 ends the search early and is left for the nested
                        ' call.
                        If d < 10 Then
                            stop_loop = 1
                        End If

                    End If
                    If (stop_loop = 1) Then Exit For
                Next
                If (stop_loop = 1) Then Exit For
            Next

            v = r1
            tmp = r2
            Dim tmp2 As Integer = r3
            Dim tmp3 As Integer = r4

            ' What remains is not padded here; it goes to the nested call below.
            wanted -= v * (tmp2 * (tmp3 * (tmp + 2) + 2) + 2)

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Loop2, "1"))

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Loop, "2"))

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Loop2, "3"))

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Loop, "4"))

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SMovR31, Localizer.Resource.SRegR31, Localizer.Resource.SImmediatePrefix & FormatDataValue(v)))
            src.AppendLine(IndentFourSpaces(Localizer.Resource.SWaitR31Enter2 + delayname + Localizer.Resource.SWaitR31AfterDelayname))

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SMovR30, Localizer.Resource.SRegR30, Localizer.Resource.SImmediatePrefix & FormatDataValue(tmp2)))
            src.AppendLine(IndentFourSpaces(Localizer.Resource.SWaitR31Enter3 + delayname + Localizer.Resource.SWaitR31AfterDelayname))

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SMovR29, Localizer.Resource.SRegR29, Localizer.Resource.SImmediatePrefix & FormatDataValue(tmp3)))
            src.AppendLine(IndentFourSpaces(Localizer.Resource.SWaitR31Enter4 + delayname + Localizer.Resource.SWaitR31AfterDelayname))

            Do While (tmp > 0)
                src.AppendLine(FormatInstructionLine(Localizer.Resource.SDecR31))
                tmp -= 1
            Loop

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SDjnzR29, Localizer.Resource.SRegR29, Localizer.Resource.SWaitR31Enter4 & delayname))

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SDjnzR30, Localizer.Resource.SRegR30, Localizer.Resource.SWaitR31Enter3 & delayname))

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SJNZR31, Localizer.Resource.SRegR31, Localizer.Resource.SWaitR31Enter2 & delayname))

            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Code, Localizer.Resource.SWaitR31Saved4))
            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Code, Localizer.Resource.SWaitR31Saved3))
            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Code, Localizer.Resource.SWaitR31Saved2))
            src.AppendLine(FormatInstructionLine(Localizer.Resource.SWaitR31Entry, Localizer.Resource.SWaitR31Saved1))

            ' Adding 4 cancels the 4 cycles the nested call deducts, so the leftover is passed on
            ' whole. Passing savesreg as False keeps the nested call from emitting a second
            ' SListend.
            wanted += 4
            src.Append(GenerateLcdLines(wanted, Localizer.Resource.SWaitRestPrefix & delayname & Localizer.Resource.SWaitRestSuffix, False))
        Else
            ' Out of range: only the message is shown and no delay body is emitted.
            MsgBox("Error time for wait value too big")
        End If

        If savesreg Then
            src.AppendLine(FormatInstructionLine(Localizer.Resource.SListend, Localizer.Resource.SListendOperand, delayname))
        End If

        Return src.ToString()
    End Function

    Private Shared Function FormatDataValue(ByVal delay As Integer) As String
        Dim delaystring As String = ""

        ' From 160 (A0 hex) the first digit is a letter and gets a leading "0", so that the
        ' assembler reads a number: 200 gives "0C8H", 45 gives "2DH".
        If delay >= 160 Then
            delaystring = "0"
        End If

        delaystring += delay.ToString("X2")
        delaystring += "H"

        Return delaystring
    End Function

    Friend Shared Function IndentEightSpaces(ByVal commandline As String) As String
        Return Space(8) + commandline
    End Function

    ''' <summary>
    ''' Eight spaces, the mnemonic, then arguments joined by ", ". With no arguments only the padded
    ''' mnemonic is returned.
    ''' </summary>
    Friend Shared Function FormatInstructionLine(ByVal commandname As String, ByVal ParamArray args() As String) As String
        Dim sb As New StringBuilder

        sb.Append(Space(8))
        ' LSet pads the mnemonic to six columns and cuts longer ones to six.
        sb.Append(LSet(commandname, 6))
        If args.Length > 0 Then sb.Append(args(0))

        ' Print additional params
        For i As Integer = 1 To args.Length - 1
            sb.Append(", ")
            sb.Append(args(i))
        Next

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Returns True only in 8-wire mode when all eight pin names differ just in their last
    ''' character, e.g. "P1.0" to "P1.7" gives address "P1". On False, address is left untouched.
    ''' </summary>
    Private Function TryGetCommonPrefix(ByRef address As String) As Boolean
        If LcdRadio4Wire.Checked Then Return False

        Dim LcdAddr(7) As String

        LcdAddr(0) = LcdTextBoxData0.Text
        LcdAddr(1) = LcdTextBoxData1.Text
        LcdAddr(2) = LcdTextBoxData2.Text
        LcdAddr(3) = LcdTextBoxData3.Text
        LcdAddr(4) = LcdTextBoxData4.Text
        LcdAddr(5) = LcdTextBoxData5.Text
        LcdAddr(6) = LcdTextBoxData6.Text
        LcdAddr(7) = LcdTextBoxData7.Text

        Dim tmpAddr As String

        Dim val As Integer
        For n = 0 To 7
            LcdAddr(n) = Trim(LcdAddr(n))

            If LcdAddr(n).Length > 0 Then
                ' A last character that is a digit must match its pin index. Other last characters
                ' pass here and are checked by the prefix comparison below.
                If Integer.TryParse(LcdAddr(n).Substring(LcdAddr(n).Length - 1, 1), val) AndAlso val <> n Then
                    Return False
                End If
            Else
                ' An empty pin name has no prefix to share.
                Return False
            End If
        Next

        tmpAddr = LcdAddr(0).Substring(0, LcdAddr(0).Length - 1)

        For n = 0 To 7
            ' Case is ignored, so "p1.3" matches "P1.0".
            If String.Compare(tmpAddr, LcdAddr(n).Substring(0, LcdAddr(n).Length - 1), True) <> 0 Then
                Return False
            End If
        Next

        Dim val2 As Integer
        ' If no '.' occurs, the loop leaves val2 at the length and the whole prefix is used.
        For val2 = 0 To tmpAddr.Length - 1
            If tmpAddr.Chars(val2) = "."c Then
                Exit For
            End If
        Next

        address = tmpAddr.Substring(0, val2)

        Return True
    End Function

    Private Shared Function IndentFourSpaces(ByVal line As String) As String
        Return Space(4) + line
    End Function

    Private Shared Function FormatTableRow(ByVal commandline As String, ByVal delimiter As String, ByVal comment As String) As String
        ' LSet both pads and truncates, so the columns stay at 24 and 10 characters.
        Return Space(4) + LSet(commandline, 24) + LSet(delimiter, 10) + comment
    End Function

#End Region ' Routines used by wizard..

#Region "Eventhandlers"

    Private Sub AddDelayControl(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAddDelay.Activate
        Dim delay As New DelayControl()

        delay.Width = DelayContainer.Width
        delay.Dock = DockStyle.Top
        DelayContainer.Controls.Add(delay)
    End Sub

    Private Sub PaintGradientPanel(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Panel1.Paint
        Using brush As New System.Drawing.Drawing2D.LinearGradientBrush(Panel1.Bounds, _
                                                                        System.Drawing.SystemColors.GradientActiveCaption, _
                                                                        SystemColors.ActiveCaption, _
                                                                        System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(brush, 0, 0, Panel1.Width, Panel1.Height)
        End Using
    End Sub

    Private Sub RemoveSelectedDelay(ByVal sender As Object, ByVal e As EventArgs) Handles BtnDeleteDelay.Activate
        ' Exit For right after Remove is needed because the collection has changed. Only the first
        ' selected control is removed.
        For Each ctrl As Control In DelayContainer.Controls

            Dim checked_control As DelayControl = TryCast(ctrl, DelayControl)
            If checked_control IsNot Nothing AndAlso checked_control.Selected Then

                Dim index As Integer = DelayContainer.Controls.IndexOf(checked_control)
                DelayContainer.Controls.Remove(checked_control)
                index -= 1

                ' Removing the first control leaves index at -1. Focus then goes to the new first
                ' control, or nowhere if the container is empty.
                If index <= 0 AndAlso DelayContainer.Controls.Count > 0 Then
                    index = 0
                End If
                If index < 0 Then
                    Exit For
                Else
                    DelayContainer.Controls(index).Focus()
                    Exit For
                End If
            End If
        Next
    End Sub

#Region "LCD Eventhandlers"

    Private Sub UpdateControlStates(ByVal sender As Object, ByVal e As EventArgs) Handles RadioLCDCreateCode.Click, RadioLCDNotUsed.Click, LcdRadio8Wire.Click, LcdRadio4Wire.Click, LcdCheckboxUserChars.Click, LcdRadio1LineDisplay.Click, LcdRadio2LineDisplay.Click, LcdRadio4LineDisplay.Click, LcdRadio3LineDisplay.Click
        Dim bcreate As Boolean = RadioLCDCreateCode.Checked

        Dim b4 As Boolean = bcreate AndAlso LcdRadio4LineDisplay.Checked
        Dim b3 As Boolean = (b4 OrElse (bcreate AndAlso LcdRadio3LineDisplay.Checked))
        Dim b2 As Boolean = (b3 OrElse (bcreate AndAlso LcdRadio2LineDisplay.Checked))
        Dim b1 As Boolean = (b2 OrElse (bcreate AndAlso LcdRadio1LineDisplay.Checked))

        Dim b8wire As Boolean = LcdRadio8Wire.Checked
        Dim bspecchars As Boolean = bcreate AndAlso LcdCheckboxUserChars.Checked

        LcdGroupConnection.Enabled = bcreate
        LcdGroupCountOfDisplayLines.Enabled = bcreate

        LcdTextboxRow3Address.Enabled = b4
        LabelAddressOfLine4.Enabled = b4

        LcdTextboxRow2Address.Enabled = b3
        LabelAddressOfLine3.Enabled = b3

        LcdTextboxRow1Address.Enabled = b2
        LabelAddressOfLine2.Enabled = b2

        LcdTextboxRow0Address.Enabled = b1
        LabelAddressOfLine1.Enabled = b1

        LcdGroupTiming.Enabled = bcreate
        LcdGroupDataLines.Enabled = bcreate

        LcdTextBoxData0.Enabled = b8wire
        LblLCDData0.Enabled = b8wire

        LcdTextBoxData1.Enabled = b8wire
        LblLCDData1.Enabled = b8wire

        LcdTextBoxData2.Enabled = b8wire
        LblLCDData2.Enabled = b8wire

        LcdTextBoxData3.Enabled = b8wire
        LblLCDData3.Enabled = b8wire

        LcdGroupSpecialChars.Enabled = bcreate
        LcdCheckboxUserChars.Enabled = bcreate
        CharEditor.Enabled = bspecchars
        BtnLoadLCD.Enabled = bspecchars
        BtnSaveLCD.Enabled = bspecchars
    End Sub

#End Region

    ''' <summary>
    ''' DialogResult is set first so the caller sees OK once the form closes.
    ''' </summary>
    Private Sub OnOkClicked(ByVal sender As Object, ByVal e As EventArgs) Handles BtnFinish.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        GenerateWizardCode()
        Close()
    End Sub

    ''' <summary>
    ''' The cancel button reports Retry and clears GeneratedData so no earlier output is returned.
    ''' </summary>
    Private Sub OnRetryClicked(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Retry
        GeneratedData = Nothing
        Close()
    End Sub

#End Region

End Class

End Namespace
