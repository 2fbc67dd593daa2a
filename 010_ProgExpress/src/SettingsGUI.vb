<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SettingsGUI
    Inherits System.Windows.Forms.UserControl
    Implements Bridalio.Localizer.ILanguageObserver

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field here is declared WithEvents, so any Handles clause naming it is attached
    ''' when the field is assigned and detached when it is replaced or set to Nothing; Friend access
    ''' lets other code in the same assembly reach each control directly.
    ''' </summary>
    Friend WithEvents ChkCustomWindowDecoration As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents SecurityTabPage As Bridalio.Windows.Forms.BxTabPageWinForms
    Friend WithEvents grpOperatorMode As Bridalio.Windows.Forms.BxGroupBox
    ''' <summary>
    ''' SoftwarePasswordTextbox, like ProjectPasswordTextbox, is a standard WinForms TextBox rather
    ''' than one of the Bridalio controls used for most other fields.
    ''' </summary>
    Friend WithEvents SoftwarePasswordTextbox As TextBox
    Friend WithEvents Label2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel5 As Bridalio.Windows.Forms.BxLabel
    ''' <summary>
    ''' P_Lock and PictureBox1 are plain PictureBox controls, not Bridalio types.
    ''' </summary>
    Friend WithEvents P_Lock As PictureBox
    Friend WithEvents SoftwareSecureOpModeByPasswordCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents SoftwareLockModeSelectionCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents ProjectPasswordTextbox As TextBox
    Friend WithEvents Label1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel4 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel3 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents ProjectLockModeSelectionCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents ProjectSecureOpModeByPasswordCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents BxLabel6 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents SoftwareAutoActivateOpModeOnStartupCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxLabel7 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents ProjectAutoActivateOpModeOnStartupCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents grpAutoRecognition As Bridalio.Windows.Forms.BxGroupBox
    ''' <summary>
    ''' verifyCheckNum is the only BxHexDecBox field in this declaration.
    ''' </summary>
    Friend WithEvents verifyCheckNum As Bridalio.Windows.Forms.BxHexDecBox
    Friend WithEvents BxLabel10 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel11 As Bridalio.Windows.Forms.BxLabel

    ''' <summary>
    ''' The software flags are declared apart from the project flags above, so code can set and
    ''' clear each one without touching the others.
    ''' </summary>
    Private SoftwarePasswordChanged As Boolean
    ''' <summary>
    ''' Like SoftwarePasswordChanged, this Boolean starts as False and, being Private, can be set
    ''' only by members of SettingsGUI, including those in its other partial declarations.
    ''' </summary>
    Private SoftwareProductChangeRequested As Boolean
End Class
