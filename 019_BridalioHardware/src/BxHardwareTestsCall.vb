Imports Bridalio.Shared.Lists
Imports Bridalio.Shared.Number

Partial Public Class BxHardwareTestGui
    Inherits System.Windows.Forms.UserControl


#Region "Test mode: Konfig pro test step and start test run"

    Friend WithEvents BX48HardwareTest1 As BX48HardwareTest
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents numLatch8 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLatch7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLatch6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLatch5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLatch4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLatch3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLatch2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLatch1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLatch0 As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboTestProgrammerType As System.Windows.Forms.ComboBox

    Dim mTestFileName As String

    Private Sub btnTestSave_Activate(sender As Object, e As System.EventArgs) Handles SaveButton.Click

        Dim stepNumber As Integer
        ' The dialog appears only while no file name is set. Later saves overwrite that same
        ' file without asking.
        If String.IsNullOrEmpty(mTestFileName) Then
            If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
            mTestFileName = SaveFileDialog1.FileName
        End If
        UpdateTestStep()
        Using writer As New System.IO.StreamWriter(mTestFileName)
        ' A programmer type must be selected, because mTestProgrammer is dereferenced here.
        writer.WriteLine("ProgrammerType: " & mTestProgrammer.ToString)
        For Each item As BxHardwareTestStep In lstTestSteps.Items
            ' Steps are numbered from 0. OpenFile does not read this number back.
            writer.WriteLine("Test step: " & stepNumber)
            writer.WriteLine(" Name: " & item.TestName)
            writer.WriteLine(" Vpp: " & Replace(item.VppVoltage.ToString, ",", "."))
            writer.WriteLine(" Vcc: " & Replace(item.VccVoltage.ToString, ",", "."))
            writer.WriteLine(" BX40Mode16Bit: " & item.Bx40Mode16Bit.ToString)
            writer.WriteLine(" WaitTimeBeforeMeasurement: " & item.WaitTimeBeforeMeasurement.ToString)
            For PinCounter = 0 To item.PinState.GetUpperBound(0)
                ' Each pin line holds five comma-separated fields: 1-based pin number, state
                ' name, min, max and measured voltage. Decimal commas become dots so a value
                ' such as 4,75 cannot split into two fields when OpenFile splits on commas.
                writer.WriteLine(" Pin: " & PinCounter + 1 & ", " & item.PinState(PinCounter).ToString & ", " & Replace(item.PinVoltage(PinCounter).MinValue.ToString, ",", ".") & ", " & Replace(item.PinVoltage(PinCounter).MaxValue.ToString, ",", ".") & ", " & Replace(item.PinVoltage(PinCounter).MeasuredValue.ToString, ",", "."))
            Next PinCounter
            stepNumber += 1
        Next
        writer.Close()
        End Using
        AddRecentTestFile(mTestFileName)

    End Sub

    Private Sub OpenLastFile(sender As Object, e As EventArgs)
        Dim item As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        ' The menu item's Tag holds the path of the file to open.
        OpenFile(item.Tag.ToString)
    End Sub

    Private Sub btnTestOpen_Activate(sender As Object, e As System.EventArgs)
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        OpenFile(OpenFileDialog1.FileName)
    End Sub

    Private Sub OpenFile(Filename As String)
        Dim index As Integer

        Dim Line, Key, Value As String
        ' This placeholder has zero pins, so lines before the first Test step do not hit
        ' Nothing. A Pin line there would fail on the empty pin array.
        Dim TestStep As New Bridalio.Hardware.BxHardwareTestStep(0)
        Using FileReader As New System.IO.StreamReader(Filename)
        lstTestSteps.Items.Clear()

        Do While Not FileReader.EndOfStream
            Line = FileReader.ReadLine.Trim
            ' Every line must contain a colon. On an empty line or a line without one, IndexOf
            ' returns -1 and Substring throws.
            Key = Line.Substring(0, Line.IndexOf(":"))
            ' The value is everything after the first colon, so a step name may itself contain
            ' colons.
            Value = Line.Substring(Key.Length + 1).Trim

            Select Case Key.ToLower
                Case "programmertype"
                    For index = 0 To cboTestProgrammerType.Items.Count - 1
                        ' The match uses the same ToString text the save writes. If no entry
                        ' matches, the previous selection stays.
                        If Value = cboTestProgrammerType.Items(index).ToString Then
                            cboTestProgrammerType.SelectedIndex = index
                        End If
                    Next
                ' The number after "Test step" is ignored. Steps keep the order they have in
                ' the file.
                Case "test step"
                    ' The pin count is taken from mTestProgrammer when the step header is
                    ' read, so the ProgrammerType line must come before the first step. With
                    ' no programmer selected this line fails.
                    TestStep = New Bridalio.Hardware.BxHardwareTestStep(mTestProgrammer.PinCount)
                Case "name"
                    TestStep.TestName = Value
                    ' The step is added to the list when its Name line is read, and the Vpp,
                    ' Vcc and Pin lines that follow change that same object. Name must come
                    ' right after the Test step line, and a step with no Name line is never
                    ' listed.
                    lstTestSteps.Items.Add(TestStep)
                Case "vpp"
                    TestStep.VppVoltage = BxValPlus(Value)
                Case "vcc"
                    TestStep.VccVoltage = BxValPlus(Value)
                Case "bx40mode16bit"
                    If Value.ToLower = "true" Then
                        TestStep.Bx40Mode16Bit = True
                    Else
                        TestStep.Bx40Mode16Bit = False
                    End If
                Case "waittimebeforemeasurement"
                    TestStep.WaitTimeBeforeMeasurement = BxValPlus(Value)
                Case "pin"
                    ' A pin line needs at least five fields. Fewer fields make the indexes
                    ' below throw.
                    Dim PinSettings As String() = Value.Split(","c)
                    ' Pin numbers in the file are 1-based, and the arrays are 0-based, hence
                    ' PinNr - 1.
                    Dim PinNr As Integer = BxValPlus(PinSettings(0))
                    ' The state is matched by enum name, so the saved text must match ToString
                    ' exactly. An unknown name leaves the pin at the state the step was
                    ' constructed with.
                    For Each countedItem As BxHardwareTestPinState In [Enum].GetValues(GetType(BxHardwareTestPinState))
                        If PinSettings(1).Trim = countedItem.ToString Then
                            TestStep.PinState(PinNr - 1) = countedItem
                        End If
                    Next countedItem
                    TestStep.PinVoltage(PinNr - 1).MinValue = BxValPlus(PinSettings(2))
                    TestStep.PinVoltage(PinNr - 1).MaxValue = BxValPlus(PinSettings(3))
                    TestStep.PinVoltage(PinNr - 1).MeasuredValue = BxValPlus(PinSettings(4))
            End Select
        Loop
        ' A freshly loaded list counts as unmodified.
        mModifiedStep = False
        If lstTestSteps.Items.Count > 0 Then lstTestSteps.SelectedIndex = 0
        FileReader.Close()
        End Using
        AddRecentTestFile(Filename)
    End Sub

    Private Sub cboTestProgrammerType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTestProgrammerType.SelectedIndexChanged
        ' TryCast yields Nothing when nothing is selected or the item is of another type, and
        ' the save then fails.
        mTestProgrammer = TryCast(cboTestProgrammerType.SelectedItem, Bridalio.Hardware.BxProgrammerHardwareInfo)
        UpdateComboboxes()
    End Sub

    Private Sub btnTestStepCopy_Activate(sender As Object, e As System.EventArgs) Handles CopyButton.Click
        If lstTestSteps.SelectedItem Is Nothing Then Exit Sub
        ' This runs before the clone, so anything it commits to the selected step is part of
        ' the copy.
        CheckForModifiedSteps()
        Dim newtestStep As Bridalio.Hardware.BxHardwareTestStep = CType(lstTestSteps.SelectedItem, Bridalio.Hardware.BxHardwareTestStep).Clone
        ' The copy is appended at the end of the list, not after its source.
        lstTestSteps.Items.Add(newtestStep)
        lstTestSteps.SelectedItem = newtestStep
    End Sub

    Private Sub btnTestStepUp_Activate(sender As Object, e As System.EventArgs) Handles TestUpButton.Click
        ' Unlike copy, this check runs before the test for a selected step.
        CheckForModifiedSteps()
        If lstTestSteps.SelectedItem Is Nothing Then Exit Sub
        Dim index As Integer = lstTestSteps.SelectedIndex
        Dim itm As Object = lstTestSteps.SelectedItem
        If lstTestSteps.SelectedIndex > 0 Then
            lstTestSteps.Items.Remove(itm)
            lstTestSteps.Items.Insert(index - 1, itm)
        End If
        ' Removing the item clears the selection, so it is selected again. At the top or
        ' bottom of the list the item stays where it is and is just reselected.
        lstTestSteps.SelectedItem = itm

    End Sub

    Private Sub btnTestStepDown_Activate(sender As Object, e As System.EventArgs) Handles TestStepDownButton.Click
        CheckForModifiedSteps()
        If lstTestSteps.SelectedItem Is Nothing Then Exit Sub
        Dim index As Integer = lstTestSteps.SelectedIndex
        Dim itm As Object = lstTestSteps.SelectedItem
        If lstTestSteps.SelectedIndex < lstTestSteps.Items.Count - 1 Then
            lstTestSteps.Items.Remove(itm)
            ' After Remove, the list is one shorter, so index + 1 lands after the old
            ' neighbour. For example, [A,B,C] with A moved down becomes [B,C] and then
            ' [B,A,C].
            lstTestSteps.Items.Insert(index + 1, itm)
        End If
        lstTestSteps.SelectedItem = itm
    End Sub

    Private Sub btnDirectLatchAccess_Click(sender As Object, e As EventArgs) Handles btnDirectLatchAccess.Click
        If UC_Programmer.SelectedBxProgrammer Is Nothing Then
            MsgBox("Bitte erst ein Programmiergerät auswählen!")
            Exit Sub
        End If

        ' In VB the bound is the last index, so this gives nine bytes, indexes 0 to 8, one for
        ' each of numLatch0 to numLatch8.
        Dim LatchData(8) As Byte
        ' NumericUpDown.Value is a Decimal converted to Byte here. A value outside 0 to 255
        ' raises an overflow, so the latch controls' range must stay within a byte.
        LatchData(0) = numLatch0.Value
        LatchData(1) = numLatch1.Value
        LatchData(2) = numLatch2.Value
        LatchData(3) = numLatch3.Value
        LatchData(4) = numLatch4.Value
        LatchData(5) = numLatch5.Value
        LatchData(6) = numLatch6.Value
        LatchData(7) = numLatch7.Value
        LatchData(8) = numLatch8.Value

        UC_Programmer.SelectedBxProgrammer.DirectLatchAccess(LatchData)
    End Sub

    Private Sub numWaitTime_ValueChanged(sender As Object, e As EventArgs) Handles numWaitTime.ValueChanged
        mModifiedStep = True
    End Sub

    Private Sub cboBX40Mode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboBX40Mode.SelectedIndexChanged
        mModifiedStep = True
    End Sub

    Private Sub UC_Programmer_ProgrammerSelectionChanged(sender As Object, BxProgrammer As BXProgrammer) Handles UC_Programmer.ProgrammerSelectionChanged
        ' The BX48 test control follows the programmer chosen in the selector.
        BX48HardwareTest1.SelectedProgrammer = UC_Programmer.SelectedBxProgrammer
    End Sub

    Private Sub R_BX40_Pin28Dig_CheckedChanged(sender As Object, e As EventArgs) Handles R_BX40_Pin28Dig.CheckedChanged

    End Sub

    Private Sub R_BX40_Pin26VPP_CheckedChanged(sender As Object, e As EventArgs) Handles R_BX40_Pin26VPP.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    Private Sub R_BX40_Pin29VPP_CheckedChanged(sender As Object, e As EventArgs) Handles R_BX40_Pin29VPP.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    Private Sub R_BX40_Pin1Dig_CheckedChanged(sender As Object, e As EventArgs) Handles R_BX40_Pin1Dig.CheckedChanged

    End Sub

    Private Sub R_BX40_Pin20Dig_CheckedChanged(sender As Object, e As EventArgs) Handles R_BX40_Pin20Dig.CheckedChanged

    End Sub

    Private Sub R_BX40_Pin29Dig_CheckedChanged(sender As Object, e As EventArgs) Handles R_BX40_Pin29Dig.CheckedChanged

    End Sub

    Private Sub R_BX40_Pin29VCC_CheckedChanged(sender As Object, e As EventArgs) Handles R_BX40_Pin29VCC.CheckedChanged
        BX40RadioButtonChanged()
    End Sub


#End Region

End Class

''' <summary>
''' Pairs one pin's state with the voltage chosen for it.
''' </summary>
Public Class BxHardwareTestPinSettings
    Public PinState As BxHardwareTestPinState
    Public Voltage As BxVoltageItem
End Class

Public Class BxHardwareTestUtilities
    ''' <summary>
    ''' BX32, BX40 and BX48 clear the box and refill it, all with a tolerance of 2. Other models
    ''' leave the box untouched.
    ''' </summary>
    Friend Shared Sub SetComboBoxVppVoltages(comboBox As ComboBox, DeviceModel As BxDeviceModel)

        Select Case DeviceModel
            Case BxDeviceModel.BX32, BxDeviceModel.BX32P
                Dim Tolleranz As Double = 2
                comboBox.Items.Clear()
                comboBox.Items.Add(New BxVoltageItem(12.5, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(15, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(21, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(24, Tolleranz))
            Case BxDeviceModel.BX40
                Dim Tolleranz As Double = 2.0
                comboBox.Items.Clear()
                comboBox.Items.Add(New BxVoltageItem(6.67, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(7.72, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(9.21, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(10.25, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(11.61, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(12.65, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(14.15, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(15.19, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(16.49, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(17.52, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(19.05, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(20.06, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(21.42, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(22.46, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(23.96, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(25, Tolleranz))

            Case BxDeviceModel.BX48
                Dim Tolleranz As Double = 2.0
                comboBox.Items.Clear()
                comboBox.Items.Add(New BxVoltageItem(5.0, Tolleranz))
                comboBox.Items.Add(New BxVoltageItem(12.0, Tolleranz))
            Case BxDeviceModel.AT89C5130Bootloader

            Case Else

        End Select
    End Sub

    Friend Shared Sub SetComboBoxVccVoltages(comboBox As ComboBox, DeviceModel As BxDeviceModel)

        Select Case DeviceModel
            Case BxDeviceModel.BX32, BxDeviceModel.BX32P
                comboBox.Items.Add(New BxVoltageItem(3.3, 3.3, 3.4))
                comboBox.Items.Add(New BxVoltageItem(3.6, 3.5, 3.8))
                comboBox.Items.Add(New BxVoltageItem(5.0, 5.0, 5.2))
                comboBox.Items.Add(New BxVoltageItem(6.5, 6.4, 6.6))

            Case BxDeviceModel.BX40
                comboBox.Items.Clear()
                comboBox.Items.Add(New BxVoltageItem(3.3, 3.3, 3.4))
                comboBox.Items.Add(New BxVoltageItem(3.6, 3.5, 3.8))
                comboBox.Items.Add(New BxVoltageItem(5.0, 5.0, 5.2))
                comboBox.Items.Add(New BxVoltageItem(6.5, 6.4, 6.6))

            Case BxDeviceModel.BX48
                comboBox.Items.Add(New BxVoltageItem(3.3, 2, 4))
                comboBox.Items.Add(New BxVoltageItem(5, 4, 6))

            Case BxDeviceModel.AT89C5130Bootloader

            Case Else

        End Select
    End Sub

    Friend Shared Sub SetComboBoxVccioVoltages(comboBox As ComboBox, DeviceModel As BxDeviceModel)

        Select Case DeviceModel
            Case BxDeviceModel.BX32, BxDeviceModel.BX32P
                ' Only BX32 and BX40 clear the box before filling it.
                comboBox.Items.Clear()
                comboBox.Items.Add(New BxVoltageItem(3.3, 3.2, 3.4))
                comboBox.Items.Add(New BxVoltageItem(3.5, 3.4, 3.6))
                comboBox.Items.Add(New BxVoltageItem(5.0, 4.8, 5.1))

            Case BxDeviceModel.BX40
                comboBox.Items.Clear()
                comboBox.Items.Add(New BxVoltageItem(3.3, 3.2, 3.4))
                comboBox.Items.Add(New BxVoltageItem(3.5, 3.4, 3.6))
                comboBox.Items.Add(New BxVoltageItem(5.0, 4.8, 5.1))

            Case BxDeviceModel.BX48
                comboBox.Items.Add(New BxVoltageItem(3.3, 2, 4))
                comboBox.Items.Add(New BxVoltageItem(5, 4, 6))

            Case BxDeviceModel.AT89C5130Bootloader

            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' PinNumber is 1-based. BX48 accepts every state on every pin. Models not handled below,
    ''' such as AT89C5130Bootloader, reject every state.
    ''' </summary>
    Friend Shared Function CheckValidPinState(PinNumber As Integer, PinState As BxHardwareTestPinState, DeviceModel As BxDeviceModel, HardwareVersion As String, WordModeUsedAtBX32And40 As Boolean) As Boolean

        'Prüft, obdie Auswahl eines PIN-Typs gemäß der Kundenvorgabe bei der entsprechenden Pin-Nummer möglich ist.
        If DeviceModel = BxDeviceModel.BX48 Then
            Return True
        ElseIf DeviceModel = BxDeviceModel.BX40 Then
            Select Case PinState
                Case BxHardwareTestPinState.VPP
                    Select Case PinNumber
                        Case 1, 5, 7, 28, 30, 31
                            Return True
                        Case 26, 29
                            ' CInt rounds to the nearest integer, with halves going to even,
                            ' so a version read as 1.6 counts as 2 here. The BX32 branches
                            ' compare the unrounded value, so 1.6 selects the older BX32
                            ' table.
                            Return CInt(BxValPlus(HardwareVersion)) >= 2
                        Case Else
                            Return False
                    End Select

                Case BxHardwareTestPinState.VCC
                    Select Case PinNumber
                        Case 24, 32, 34, 36, 40
                            Return True
                        Case 29
                            Return CInt(BxValPlus(HardwareVersion)) >= 2
                        Case Else
                            Return False
                    End Select

                Case BxHardwareTestPinState.GND
                    Select Case PinNumber
                        ' Pin 30 appears in both the VPP and GND lists for BX40.
                        Case 11, 20, 21, 30
                            Return True
                        Case Else
                            Return False
                    End Select

                Case BxHardwareTestPinState.DigitalLow, BxHardwareTestPinState.DigitalHigh
                    If Not WordModeUsedAtBX32And40 Then
                        Select Case PinNumber
                            Case 3, 4, 26, 36, 37, 40
                                Return False
                            Case Else
                                Return True
                        End Select
                    Else
                        Select Case PinNumber
                            Case 11, 30, 40
                                Return False
                            Case Else
                                Return True
                        End Select
                    End If

                Case BxHardwareTestPinState.NotTested
                    Return True

                Case Else
                    Return False
            End Select

        ElseIf (DeviceModel = BxDeviceModel.BX32 Or DeviceModel = BxDeviceModel.BX32P) And BxValPlus(HardwareVersion) >= 2 Then
            ' This Select has no Case Else, so states not listed reach the default False.
            Select Case PinState
                Case BxHardwareTestPinState.VPP
                    Select Case PinNumber
                        Case 1, 3, 22, 24, 25, 26, 27
                            Return True
                        Case Else
                            Return False
                    End Select

                Case BxHardwareTestPinState.VCC
                    Select Case PinNumber
                        Case 20, 25, 28, 30, 32
                            Return True
                        Case Else
                            Return False
                    End Select

                Case BxHardwareTestPinState.GND
                    Select Case PinNumber
                        Case 7, 16, 17, 26
                            Return True
                        Case Else
                            Return False
                    End Select

                Case BxHardwareTestPinState.DigitalLow, BxHardwareTestPinState.DigitalHigh
                    If Not WordModeUsedAtBX32And40 Then
                        Select Case PinNumber
                            Case 22, 32, 33
                                Return False
                            Case Else
                                Return True
                        End Select
                    Else
                        Select Case PinNumber
                            Case 7, 26, 36
                                Return False
                            Case Else
                                Return True
                        End Select
                    End If

                Case BxHardwareTestPinState.NotTested
                    Return True
            End Select
        ElseIf (DeviceModel = BxDeviceModel.BX32 Or DeviceModel = BxDeviceModel.BX32P) And BxValPlus(HardwareVersion) < 2 Then
            Select Case PinState
                Case BxHardwareTestPinState.VPP
                    Select Case PinNumber
                        Case 1, 3, 24, 26
                            Return True
                        Case Else
                            Return False
                    End Select

                Case BxHardwareTestPinState.VCC
                    Select Case PinNumber
                        Case 20, 28, 30, 32
                            Return True
                        Case Else
                            Return False
                    End Select

                Case BxHardwareTestPinState.GND
                    Select Case PinNumber
                        Case 16
                            Return True
                        Case Else
                            Return False
                    End Select

                ' On BX32 boards below version 2, word mode has no inner branch. Digital
                ' states then fall through to the final Return False, so they are never
                ' allowed there.
                Case BxHardwareTestPinState.DigitalLow, BxHardwareTestPinState.DigitalHigh
                    If Not WordModeUsedAtBX32And40 Then
                        Select Case PinNumber
                            Case 16, 32
                                Return False
                            Case Else
                                Return True
                        End Select
                    End If
                Case BxHardwareTestPinState.NotTested
                    Return True
            End Select
        End If

        'Default: Nicht freigegeben
        Return False

    End Function
End Class
