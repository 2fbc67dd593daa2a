Imports Bridalio.Software

Namespace Bridalio.Progstudio
''' <summary>
''' Each control maps to one Settings.ProgStudio.AtmelFlip field, read and written in both
''' directions.
''' </summary>
Public Class AtmelFlipActionOptions
    Implements IOptionsPage

    Public Sub ApplyChangedOptions() Implements IOptionsPage.ApplyChangedOptions


        Settings.ProgStudio.AtmelFlip.AutoISP = BxCheckAutoISP.Checked
        Settings.ProgStudio.AtmelFlip.AutoStart = BxCheckAutoRun.Checked

        Settings.ProgStudio.AtmelFlip.ActionDelete = BxCheckDelete.Checked
        Settings.ProgStudio.AtmelFlip.ActionEmptyTest = BxCheckEnptyTest.Checked
        Settings.ProgStudio.AtmelFlip.ActionProgram = BxCheckProgram.Checked

        Settings.ProgStudio.AtmelFlip.PSENislowActive = BxCheckPSEN.Checked
        Settings.ProgStudio.AtmelFlip.ResetisHighActive = BxCheckRESET.Checked


        Settings.ProgStudio.AtmelFlip.SetBootloaderBit = BxCheckSetBootloaderBit.Checked
        Settings.ProgStudio.AtmelFlip.ActionValidate = BxCheckValidate.Checked

        Settings.ProgStudio.AtmelFlip.X2 = BxCheckX2.Checked

        ' Value is a whole number from 0 to 65535, so Convert.ToInt32 cannot overflow.
        Settings.ProgStudio.AtmelFlip.StartAddress = Convert.ToInt32(AddressNumericUpDown.Value)

        Settings.ProgStudio.AtmelFlip.PulseResetPin = PulseRESETPinCheckbox.Checked

    End Sub

    Public Sub InitializeOptions() Implements IOptionsPage.InitializeOptions

        BxCheckAutoISP.Checked = Settings.ProgStudio.AtmelFlip.AutoISP
        BxCheckAutoRun.Checked = Settings.ProgStudio.AtmelFlip.AutoStart

        BxCheckDelete.Checked = Settings.ProgStudio.AtmelFlip.ActionDelete
        BxCheckEnptyTest.Checked = Settings.ProgStudio.AtmelFlip.ActionEmptyTest
        BxCheckProgram.Checked = Settings.ProgStudio.AtmelFlip.ActionProgram

        BxCheckPSEN.Checked = Settings.ProgStudio.AtmelFlip.PSENislowActive
        BxCheckRESET.Checked = Settings.ProgStudio.AtmelFlip.ResetisHighActive

        BxCheckSetBootloaderBit.Checked = Settings.ProgStudio.AtmelFlip.SetBootloaderBit
        BxCheckValidate.Checked = Settings.ProgStudio.AtmelFlip.ActionValidate

        BxCheckX2.Checked = Settings.ProgStudio.AtmelFlip.X2

        ' Setting Value outside 0 to 65535 throws ArgumentOutOfRangeException, so a stored
        ' StartAddress out of that range fails here.
        AddressNumericUpDown.Value = Settings.ProgStudio.AtmelFlip.StartAddress

        PulseRESETPinCheckbox.Checked = Settings.ProgStudio.AtmelFlip.PulseResetPin

    End Sub

    ''' <summary>
    ''' PSEN and RESET start disabled and are editable only while AutoISP is ticked; their state is
    ''' still saved when disabled.
    ''' </summary>
    Private Sub BxCheckAutoISP_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BxCheckAutoISP.CheckStateChanged
        BxCheckPSEN.Enabled = BxCheckAutoISP.Checked
        BxCheckRESET.Enabled = BxCheckAutoISP.Checked

    End Sub

    ''' <summary>
    ''' This preset only ticks check boxes. StartAddress and PulseResetPin keep their values, and
    ''' nothing is stored until ApplyChangedOptions runs.
    ''' </summary>
    Public Sub SetupBridalioISPBoard()
        BxCheckAutoISP.Checked = True
        BxCheckAutoRun.Checked = True
        BxCheckDelete.Checked = True
        BxCheckEnptyTest.Checked = True
        BxCheckProgram.Checked = True
        BxCheckPSEN.Checked = True
        BxCheckRESET.Checked = True
        BxCheckSetBootloaderBit.Checked = False
        BxCheckValidate.Checked = True
        BxCheckX2.Checked = True

    End Sub

    ''' <summary>
    ''' Pulse RESET and start address only matter for auto run, so they are greyed out otherwise.
    ''' </summary>
    Private Sub BxCheckAutoRun_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BxCheckAutoRun.CheckedChanged
        PulseRESETPinCheckbox.Enabled = BxCheckAutoRun.Checked
        AddressBxLabel.Enabled = BxCheckAutoRun.Checked
        AddressNumericUpDown.Enabled = BxCheckAutoRun.Checked
    End Sub
End Class
End Namespace
