Imports Bridalio.Shared
Imports Bridalio.Windows.Forms

Partial Public Class BxHardwareTestGui
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents numWaitTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtTestStepName As System.Windows.Forms.TextBox
    Friend WithEvents txtTestResults As System.Windows.Forms.TextBox

#Region "List Test Steps"

    Private Sub ShowTestStep(ByVal TestStep As BxHardwareTestStep)

        Dim VppItem As BxVoltageItem
        Dim VccItem As BxVoltageItem

        ' This runs while mActualTestStep still points to the previous step, before it is replaced
        ' further down.
        CheckForModifiedSteps()

        ' The step passed in is replaced here, so what is shown is always the list's current
        ' selection.
        TestStep = TryCast(lstTestSteps.SelectedItem, BxHardwareTestStep)

        If TestStep IsNot Nothing Then
            txtTestStepName.Text = TestStep.TestName

            'Vpp auswählen
            ' With no item matching the step's voltage, neither combo shows a selection.
            cboVpp.SelectedIndex = -1
            cboVcc.SelectedIndex = -1
            For Each VppItem In cboVpp.Items
                If VppItem.NominalValue = TestStep.VppVoltage Then
                    cboVpp.SelectedItem = VppItem
                    Exit For
                End If
            Next

            'Vcc auswählen
            For Each VccItem In cboVcc.Items
                If VccItem.NominalValue = TestStep.VccVoltage Then
                    cboVcc.SelectedItem = VccItem
                    Exit For
                End If
            Next

            ' Index 1 means 16-bit and index 0 means not; UpdateTestStep reads any index other
            ' than 0 as 16-bit.
            If TestStep.Bx40Mode16Bit Then cboBX40Mode.SelectedIndex = 1 Else cboBX40Mode.SelectedIndex = 0
            numWaitTime.Value = TestStep.WaitTimeBeforeMeasurement

            grdPins.Rows.Clear()
            ' Pins are numbered from 1 in the grid, but the step arrays start at 0. Row i is pin
            ' index i, and UpdateTestStep relies on that order.
            For i As Integer = 0 To mTestProgrammer.PinCount - 1
                grdPins.Rows.Add(CreateRowPinTable(i + 1, TestStep.PinState(i), TestStep.PinVoltage(i).MinValue, TestStep.PinVoltage(i).MaxValue, TestStep.PinVoltage(i).MeasuredValue))
            Next
        End If
        ' This is set even when nothing is selected, and UpdateTestStep then does nothing.
        mActualTestStep = TestStep

        UpdatePinTableValues()
        ' The step's settings can be edited while a step is shown.
        txtTestStepName.Enabled = TestStep IsNot Nothing
        numWaitTime.Enabled = TestStep IsNot Nothing
        cboBX40Mode.Enabled = TestStep IsNot Nothing
        cboVpp.Enabled = TestStep IsNot Nothing
        cboVcc.Enabled = TestStep IsNot Nothing

    End Sub

    Private Sub UpdateTestStep()

        If mActualTestStep IsNot Nothing Then

            mActualTestStep.TestName = txtTestStepName.Text
            ' A voltage not chosen yet keeps the step's value.
            If cboVpp.SelectedItem IsNot Nothing Then mActualTestStep.VppVoltage = CType(cboVpp.SelectedItem, BxVoltageItem).NominalValue
            If cboVcc.SelectedItem IsNot Nothing Then mActualTestStep.VccVoltage = CType(cboVcc.SelectedItem, BxVoltageItem).NominalValue

            If cboBX40Mode.SelectedIndex = 0 Then
                mActualTestStep.Bx40Mode16Bit = False
            Else
                mActualTestStep.Bx40Mode16Bit = True
            End If
            mActualTestStep.WaitTimeBeforeMeasurement = numWaitTime.Value

            For i As Integer = 0 To mTestProgrammer.PinCount - 1
                ' With no state chosen, the pin keeps its old state. The three voltages in columns
                ' 2 to 4 are always overwritten.
                If CType(grdPins.Rows(i).Cells(1), Cells.FastComboboxCell).SelectedItem IsNot Nothing Then
                    mActualTestStep.PinState(i) = CType(CType(grdPins.Rows(i).Cells(1), Cells.FastComboboxCell).SelectedItem, BxHardwareTestPinStateItem).PinState
                End If
                mActualTestStep.PinVoltage(i).MinValue = Number.BxValPlus(CType(grdPins.Rows(i).Cells(2), Cells.FastTextCell).Text)
                mActualTestStep.PinVoltage(i).MaxValue = Number.BxValPlus(CType(grdPins.Rows(i).Cells(3), Cells.FastTextCell).Text)
                mActualTestStep.PinVoltage(i).MeasuredValue = Number.BxValPlus(CType(grdPins.Rows(i).Cells(4), Cells.FastTextCell).Text)
            Next

            ' Repaints the list so it shows an edited step name.
            lstTestSteps.Invalidate()

        End If

    End Sub

    Private Sub txtTestStepName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTestStepName.TextChanged
        mModifiedStep = True
    End Sub

    Private Sub cboVpp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboVpp.SelectedIndexChanged
        mModifiedStep = True
    End Sub


    Private Sub cboVcc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboVcc.SelectedIndexChanged
        mModifiedStep = True
    End Sub

#End Region

#Region "Perform Test"

    Private Sub btnTestStepPerform_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PerformTestButton.Click

        Dim TestStep As BxHardwareTestStep
        Dim TestOK As Boolean

        CheckForModifiedSteps()
        txtTestResults.Text = ""

        If lstTestSteps.SelectedItem Is Nothing Then
            BxMsgBox.ShowDialog("Bitte erst einen Testschritt auswählen!")
            Exit Sub
        End If

        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        If BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(UC_Programmer.SelectedBxProgrammer, BxConstants.ShowErrors) Then

            TestStep = CType(lstTestSteps.SelectedItem, BxHardwareTestStep)

            TestOK = PerformTestStep(TestStep)

            TestFinished(TestOK)

        End If

    End Sub

    Private Sub btnStartAutomaticTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartAutomaticTest.Click

        Dim TestStep As BxHardwareTestStep
        ' Starts as passed. Any failed step clears it, but the loop still runs every step.
        Dim TestOK As Boolean = True

        CheckForModifiedSteps()
        txtTestResults.Text = ""

        If lstTestSteps.Items.Count > 0 Then

            BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
            If BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(UC_Programmer.SelectedBxProgrammer, BxConstants.ShowErrors) Then

                For Each TestStep In lstTestSteps.Items
                    ' Checked before each step. If it is missing, the run stops and counts as
                    ' failed.
                    If BxUsbDeviceManager.Singleton.BXT48 Is Nothing Then
                        MsgBox("Bitte das Testgerät BXT48 Bamesso anschließen!")
                        TestOK = False
                        Exit For
                    End If
                    If PerformTestStep(TestStep) = False Then TestOK = False
                Next

                ' Also reached after an early stop, so a fail verdict is still logged.
                TestFinished(TestOK)

                ' Only the automatic run switches the pin drivers off afterwards.
                UC_Programmer.SelectedBxProgrammer.DeactivatePinDriver(True)

            End If
        Else
            BxMsgBox.ShowDialog("Es wurde kein Messprojekt zum Testen ausgewählt!", MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
        End If

    End Sub

    Private Sub TestFinished(ByVal TestOK As Boolean)

        ' Text is appended, so anything written during the run stays above the summary.
        UpdatePinTableValues()

        txtTestResults.Text &= "Programmiergerät: " & UC_Programmer.SelectedBxProgrammer.SerialNumber
        If TestOK = False Then txtTestResults.Text &= " DAS GERÄT IST FEHLERHAFT!" & System.Environment.NewLine Else txtTestResults.Text &= " Das Gerät ist in Ordnung!" & System.Environment.NewLine
        ' 24-hour time only, for example 14:05:09, with no date.
        txtTestResults.Text &= "Test beendet um: " & Format(Date.Now, "HH:mm:ss") & System.Environment.NewLine

        If TestOK = False Then BxMsgBox.ShowDialog("Es sind Fehler während des Tests aufgetreten!", MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)

    End Sub

#End Region

End Class
