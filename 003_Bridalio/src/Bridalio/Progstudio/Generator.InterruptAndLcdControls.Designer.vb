Namespace Bridalio.Progstudio
Partial Class Generator
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupIRQExt0 As System.Windows.Forms.GroupBox
    Friend WithEvents cbEXT0Prio As System.Windows.Forms.CheckBox
    Friend WithEvents RadioEnableExt0IRQ As System.Windows.Forms.RadioButton
    Friend WithEvents RadioIRQExt0NotUsed As System.Windows.Forms.RadioButton
    Friend WithEvents GroupIRQSerial As System.Windows.Forms.GroupBox
    Friend WithEvents cbTimer1Prio As System.Windows.Forms.CheckBox
    Friend WithEvents RadioEnableSerialIRQ As System.Windows.Forms.RadioButton
    Friend WithEvents RadioIRQSerialNotUsed As System.Windows.Forms.RadioButton
    Friend WithEvents GroupIRQTimer1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbTimer0Prio As System.Windows.Forms.CheckBox
    Friend WithEvents RadioEnableTimer1IRQ As System.Windows.Forms.RadioButton
    Friend WithEvents RadioIRQTimer1NotUsed As System.Windows.Forms.RadioButton
    Friend WithEvents GroupIRQTimer0 As System.Windows.Forms.GroupBox
    Friend WithEvents cbSERPrio As System.Windows.Forms.CheckBox
    Friend WithEvents RadioEnableTimer0IRQ As System.Windows.Forms.RadioButton
    Friend WithEvents RadioIRQTimer0NotUsed As System.Windows.Forms.RadioButton
    Friend WithEvents GroupIRQExt1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbEXT1Prio As System.Windows.Forms.CheckBox
    Friend WithEvents RadioEnableExt1IRQ As System.Windows.Forms.RadioButton
    Friend WithEvents RadioIRQExt1NotUsed As System.Windows.Forms.RadioButton

    Friend WithEvents GroupLCDGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents RadioLCDCreateCode As System.Windows.Forms.RadioButton
    Friend WithEvents RadioLCDNotUsed As System.Windows.Forms.RadioButton
    Friend WithEvents LcdGroupConnection As System.Windows.Forms.GroupBox
    Friend WithEvents LcdGroupSpecialChars As System.Windows.Forms.GroupBox
    Friend WithEvents LcdTextboxSendDelay As System.Windows.Forms.TextBox
    Friend WithEvents LblLCDSendDelay As System.Windows.Forms.Label
    Friend WithEvents LcdGroupDataLines As System.Windows.Forms.GroupBox
    Friend WithEvents LblLCDData2 As System.Windows.Forms.Label
    Friend WithEvents LcdTextBoxData6 As System.Windows.Forms.TextBox
    Friend WithEvents LcdTextBoxData2 As System.Windows.Forms.TextBox
    Friend WithEvents LblLCDData6 As System.Windows.Forms.Label
    Friend WithEvents LblLCDData3 As System.Windows.Forms.Label
    Friend WithEvents LcdTextBoxData7 As System.Windows.Forms.TextBox
    Friend WithEvents LcdTextBoxData3 As System.Windows.Forms.TextBox
    Friend WithEvents LblLCDData7 As System.Windows.Forms.Label
    Friend WithEvents LabelAddressOfLine1 As System.Windows.Forms.Label
    Friend WithEvents LcdTextboxRow0Address As System.Windows.Forms.TextBox
    Friend WithEvents LcdRadio8Wire As System.Windows.Forms.RadioButton
    Friend WithEvents LcdRadio4Wire As System.Windows.Forms.RadioButton
    Friend WithEvents LblLCDData0 As System.Windows.Forms.Label
    Friend WithEvents LcdTextBoxData4 As System.Windows.Forms.TextBox
    Friend WithEvents LcdTextBoxData0 As System.Windows.Forms.TextBox
    Friend WithEvents LblLCDData4 As System.Windows.Forms.Label
    Friend WithEvents LblLCDData1 As System.Windows.Forms.Label
    Friend WithEvents LcdTextBoxData5 As System.Windows.Forms.TextBox
    Friend WithEvents LcdTextBoxData1 As System.Windows.Forms.TextBox
    Friend WithEvents LblLCDData5 As System.Windows.Forms.Label
    Friend WithEvents LcdTextboxEnable As System.Windows.Forms.TextBox
    Friend WithEvents LblLCDEnable As System.Windows.Forms.Label
    Friend WithEvents LcdTextboxReadWrite As System.Windows.Forms.TextBox
    Friend WithEvents LblLCDReadWrite As System.Windows.Forms.Label
    Friend WithEvents LcdTextboxRegisterSelect As System.Windows.Forms.TextBox
    Friend WithEvents LblLCDRegSelect As System.Windows.Forms.Label
    Friend WithEvents LcdCheckboxUserChars As System.Windows.Forms.CheckBox
    Friend WithEvents LcdRadio1LineDisplay As System.Windows.Forms.RadioButton
    Friend WithEvents LcdRadio2LineDisplay As System.Windows.Forms.RadioButton

End Class
End Namespace
