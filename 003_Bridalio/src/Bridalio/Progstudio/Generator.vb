Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports Bridalio.Localizer
Imports Bridalio.Compiler
Imports Bridalio.MCS51
Namespace Bridalio.Progstudio

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Generator
    Inherits System.Windows.Forms.Form
    Implements ILanguageObserver

    'Wird vom Windows Form-Designer benötigt.
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' MainTabs is Friend, so other code in the assembly can reach it. The individual tab pages are
    ''' Private to this form.
    ''' </summary>
    Friend MainTabs As TD.SandDock.TabControl
    Private IrqTab As TD.SandDock.TabPage
    Private LcdTab As TD.SandDock.TabPage
    Private DelayTab As TD.SandDock.TabPage
    Private GeneralTab As TD.SandDock.TabPage
    ''' <summary>
    ''' Declaring the field WithEvents lets handlers bind to it with Handles clauses. Assigning a
    ''' different control to the field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents Ext0IrqGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Ext0PrioCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Ext0EnableRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Ext0NotUsedRadio As System.Windows.Forms.RadioButton
    Friend WithEvents SerialIrqGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Timer1PrioCheck As System.Windows.Forms.CheckBox
    Friend WithEvents SerialEnableRadio As System.Windows.Forms.RadioButton
    Friend WithEvents SerialNotUsedRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Timer1IrqGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Timer0PrioCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1EnableRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Timer1NotUsedRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Timer0IrqGroup As System.Windows.Forms.GroupBox
    Friend WithEvents SerialPrioCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Timer0EnableRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Timer0NotUsedRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Ext1IrqGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Ext1PrioCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Ext1EnableRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Ext1NotUsedRadio As System.Windows.Forms.RadioButton
    Friend WithEvents LcdGeneralGroup As System.Windows.Forms.GroupBox
    Friend WithEvents LcdCreateCodeRadio As System.Windows.Forms.RadioButton
    Friend WithEvents LcdNotUsedRadio As System.Windows.Forms.RadioButton
    Friend WithEvents LcdConnectionGroup As System.Windows.Forms.GroupBox
    Friend WithEvents LcdSpecialCharsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents LcdSendDelayBox As System.Windows.Forms.TextBox
    Friend WithEvents LcdSendDelayLabel As System.Windows.Forms.Label
    Friend WithEvents LcdDataLinesGroup As System.Windows.Forms.GroupBox
    Friend WithEvents LcdData2Label As System.Windows.Forms.Label
    Friend WithEvents LcdData6Box As System.Windows.Forms.TextBox
    Friend WithEvents LcdData2Box As System.Windows.Forms.TextBox
    Friend WithEvents LcdData6Label As System.Windows.Forms.Label
    Friend WithEvents LcdData3Label As System.Windows.Forms.Label
    Friend WithEvents LcdData7Box As System.Windows.Forms.TextBox
    Friend WithEvents LcdData3Box As System.Windows.Forms.TextBox
    Friend WithEvents LcdData7Label As System.Windows.Forms.Label
    Friend WithEvents Line1AddressLabel As System.Windows.Forms.Label
    Friend WithEvents Row0AddressBox As System.Windows.Forms.TextBox
    Friend WithEvents Wire8Radio As System.Windows.Forms.RadioButton
    Friend WithEvents Wire4Radio As System.Windows.Forms.RadioButton
    Friend WithEvents LcdData0Label As System.Windows.Forms.Label
    Friend WithEvents LcdData4Box As System.Windows.Forms.TextBox
    Friend WithEvents LcdData0Box As System.Windows.Forms.TextBox
    Friend WithEvents LcdData4Label As System.Windows.Forms.Label
    Friend WithEvents LcdData1Label As System.Windows.Forms.Label
    Friend WithEvents LcdData5Box As System.Windows.Forms.TextBox
    Friend WithEvents LcdData1Box As System.Windows.Forms.TextBox
    Friend WithEvents LcdData5Label As System.Windows.Forms.Label
    Friend WithEvents LcdEnableBox As System.Windows.Forms.TextBox
    Friend WithEvents LcdEnableLabel As System.Windows.Forms.Label
    Friend WithEvents LcdReadWriteBox As System.Windows.Forms.TextBox
    Friend WithEvents LcdReadWriteLabel As System.Windows.Forms.Label
    Friend WithEvents LcdRegSelectBox As System.Windows.Forms.TextBox
    Friend WithEvents LcdRegSelectLabel As System.Windows.Forms.Label
    Friend WithEvents LcdUserCharsCheck As System.Windows.Forms.CheckBox
    Friend WithEvents LcdOneLineRadio As System.Windows.Forms.RadioButton
    Friend WithEvents LcdTwoLineRadio As System.Windows.Forms.RadioButton
    Friend WithEvents MainToolBar As TD.SandBar.ToolBar
    Friend WithEvents AddDelayButton As TD.SandBar.ButtonItem
    Friend WithEvents DelayPanel As System.Windows.Forms.Panel
    Friend WithEvents DeleteDelayButton As TD.SandBar.ButtonItem
    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents LabelInProgramCaption As System.Windows.Forms.Label
    Friend WithEvents DelayInMsLabel As System.Windows.Forms.Label
    Friend WithEvents DelayMulAccLabel As System.Windows.Forms.Label
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents LoadLcdButton As System.Windows.Forms.Button
    Friend WithEvents SaveLcdButton As System.Windows.Forms.Button
    Friend WithEvents Line4AddressLabel As System.Windows.Forms.Label
    Friend WithEvents Row3AddressBox As System.Windows.Forms.TextBox
    Friend WithEvents Line3AddressLabel As System.Windows.Forms.Label
    Friend WithEvents Row2AddressBox As System.Windows.Forms.TextBox
    Friend WithEvents Line2AddressLabel As System.Windows.Forms.Label
    Friend WithEvents Row1AddressBox As System.Windows.Forms.TextBox
    Friend WithEvents LcdFourLineRadio As System.Windows.Forms.RadioButton
    Friend WithEvents LcdThreeLineRadio As System.Windows.Forms.RadioButton
    Friend WithEvents LcdTimingGroup As System.Windows.Forms.GroupBox
    Friend WithEvents LcdLineCountGroup As System.Windows.Forms.GroupBox
    Friend WithEvents IspBoardCheck As System.Windows.Forms.CheckBox
    Friend WithEvents FinishButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Shadows hides the Form's inherited CancelButton property inside this class. Assigning this
    ''' field does not make the button fire on the Escape key. That needs the base property, reached
    ''' through MyBase.CancelButton.
    ''' </summary>
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button

    ''' <summary>
    ''' Because this field is Shared, one value serves every instance of the form. It keeps the last
    ''' path chosen until it is reassigned.
    ''' </summary>
    Public Shared ChoosenMicrocontrollerPath As String

    Private UpdateTimer As Timer
    Private PollTimer As Timer

    Private CharEditor As LCDCharEditor

    Private LineCount As Int32

    Private DelayCount As Int32

    Private DelayAccFactor As Double

    '' Konstanten, für die Zuordnung der Datentypen
    Private Const BitKeyword As String = "BIT"
    ''' <summary>
    ''' BIT, DATA and EQU are 8051 assembler directives. They name a bit address, an internal RAM
    ''' byte address and a constant value. The text must match what the assembler accepts.
    ''' </summary>
    Private Const DataKeyword As String = "DATA"
    Private Const EquKeyword As String = "EQU"

    Private Const DelayCounter0Name As String = "DelayCounter0"
    Private Const DelayCounter1Name As String = "DelayCounter1"
    Private Const DelayCounter2Name As String = "DelayCounter2"

    Private ProjectSettings As BxProjectmanagerSettings

    '' Objekt mit den Daten für die Codegenerierung
    Public Shared GeneratedData As GeneratedData

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when called from the finalizer. Other managed objects may already be
        ' finalized then, so the component container is touched only on an explicit Dispose call.
        If disposing Then
            ' The container stays Nothing when the designer created no components that need it, so
            ' disposing it without this check would throw.
            If Not (Me._components Is Nothing) Then
                Me._components.Dispose()
            End If
        End If
        ' The base call must run in both paths so that the form's window handle and child controls
        ' are released.
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
