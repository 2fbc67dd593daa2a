Imports Bridalio.Hardware
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.Drawing
Imports Bridalio.Parser.ObjectCodeVariable
Imports Bridalio.PresentationPs6
Imports Bridalio.Software
Imports Bridalio.Software.Settings.ProgStudio
Imports Bridalio.Windows.Forms
Imports Bridalio.Windows.Forms.Cells
Imports ActiproSoftware.SyntaxEditor
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Shared.BxTypes
Imports TD.SandDock

Namespace Bridalio.Progstudio

    Partial Public Class BxProgStudio
        Inherits Form
        Implements ILanguageObserver

        ''' <summary>
        ''' Save and print commands follow the active editor. Project and file-creation commands are
        ''' enabled only in design mode, so they stay disabled while debugging.
        ''' </summary>
        Private Sub UpdateFileAndProjectCommands()

            Dim aEd As IEditor = EditorInfo.ActiveEditor
            Dim HasEditor As Boolean = (aEd IsNot Nothing)
            Dim CanSave As Boolean() = {(HasEditor AndAlso aEd.IsModified)}
            Dim DesignMode As Boolean = (Mode = ProgStudioMode.DesignMode)
            ' Printing needs a BxSourceEditor as the active editor, and only in design mode. Other
            ' editor types leave Print and Print Preview disabled.
            Dim CanPrint As Boolean() = {(HasEditor AndAlso (TypeOf (aEd) Is BxSourceEditor) AndAlso DesignMode)}
            BtnSaveAs.Enabled = HasEditor
            BtnSave.Enabled = CanSave(0)
            SpeedBtnSave.Enabled = CanSave(0)
            BtnClose.Enabled = HasEditor
            BtnPrint.Enabled = CanPrint(0)
            BtnPrintPreview.Enabled = CanPrint(0)
            ' If the active editor is modified, Save All is enabled without checking the other
            ' documents.
            If (CanSave(0) = True) Then
                Me.SpeedBtnSaveAll.Enabled = CanSave(0)
                BtnSaveAll.Enabled = CanSave(0)
            Else
                CanSave(0) = False
                Dim CanSaveAll As Boolean = False
                ' Otherwise every document tab is checked. Only the first child control of each
                ' tab counts as its editor, and the scan stops at the first modified one.
                For Each ctrl As DockControl In Me.SandDockManager1.GetDockControls(DockSituation.Document)
                    Dim mdi As TabbedDocument = TryCast(ctrl, TabbedDocument)
                    If (mdi IsNot Nothing AndAlso mdi.Controls.Count > 0) Then
                        aEd = TryCast(mdi.Controls(0), IEditor)
                        If (aEd IsNot Nothing AndAlso aEd.IsModified = True) Then
                            CanSaveAll = True
                            Exit For
                        End If
                    End If
                Next
                Me.SpeedBtnSaveAll.Enabled = CanSaveAll
                BtnSaveAll.Enabled = CanSaveAll

            End If


            BtnOpenProject.Enabled = DesignMode
            SpeedBtnOpenProject.Enabled = DesignMode
            BtnNewProject.Enabled = DesignMode
            SpeedBtnNewProject.Enabled = DesignMode
            BtnAssembleActiveSystem.Enabled = DesignMode
            BuildButtonForced.Enabled = DesignMode
            BuildAllToolbarButton.Enabled = DesignMode
            BtnCloseProject.Enabled = DesignMode
            BtnAdd.Enabled = DesignMode
            BtnAddExistingFile.Enabled = DesignMode
            ImportPs6FileBtn.Enabled = DesignMode
            BtnNewSourceFile.Enabled = DesignMode
            BtnNewDocFile.Enabled = DesignMode
            BtnNewFolder.Enabled = DesignMode
            BtnNewBinaryFile.Enabled = DesignMode
            BtnRecentProjects.Enabled = DesignMode
            MenuBtnAddExistigSystem.Enabled = DesignMode
            BtnNewSystem.Enabled = DesignMode
            BtnSetActive.Enabled = DesignMode


        End Sub

        <DebuggerStepThrough()>
        Private Sub UpdateEditCommands()

            Dim edit As EditState
            Dim control As Control = Bridalio.Shared.FormHelper.GetFocusedControl()

            ' A focused control that matches none of the cases below keeps None, which disables
            ' every edit command.
            edit = EditState.None

            Dim txtCtrl As System.Windows.Forms.TextBoxBase = TryCast(control, System.Windows.Forms.TextBoxBase)
            Dim cmbCtrl As ComboBox = TryCast(control, ComboBox)
            Dim prnTreeView As BxPrjTreeView = TryCast(control, BxPrjTreeView)
            Dim hexedctrl As BxHexeditor = TryCast(control, BxHexeditor)
            Dim syntaxedctrl As SyntaxEditor = TryCast(control, SyntaxEditor)
            Dim prjmgrdispctrl As WatchGrid = TryCast(control, WatchGrid)

            ' The cases are tried in this order and only one applies. A text box is handled before
            ' any check on its parent.
            If (txtCtrl IsNot Nothing) Then
                edit = Bridalio.Shared.FormHelper.GetEditState(txtCtrl)
                Dim _brxedeitor As BxRichtexteditor = TryCast(txtCtrl.Parent, BxRichtexteditor)

                If (_brxedeitor IsNot Nothing) Then
                    control = _brxedeitor
                End If
            ElseIf (cmbCtrl IsNot Nothing) Then
                edit = Bridalio.Shared.FormHelper.GetEditState(cmbCtrl)

            ElseIf (prnTreeView IsNot Nothing) Then
                ' The tree view gives an edit state only when its parent is a BxProjectmanager.
                ' Otherwise the state stays None.
                Dim prjmgr As BxProjectmanager = TryCast(prnTreeView.Parent, BxProjectmanager)
                If (prjmgr IsNot Nothing) Then
                    edit = prjmgr.GetEditState()
                    control = prjmgr
                End If

            ElseIf (hexedctrl IsNot Nothing) Then
                edit = hexedctrl.GetEditState()

            ElseIf (syntaxedctrl IsNot Nothing) Then
                ' A SyntaxEditor counts only when it sits inside a BxSourceEditor.
                Dim brxSyntaxEdit As BxSourceEditor = TryCast(syntaxedctrl.Parent, BxSourceEditor)
                If (brxSyntaxEdit IsNot Nothing) Then
                    edit = brxSyntaxEdit.GetEditState()
                    control = brxSyntaxEdit
                End If

            ElseIf (prjmgrdispctrl IsNot Nothing) Then
                edit = prjmgrdispctrl.GetEditState

            End If

            ' Each flag is tested with a bitwise And. The menu item, toolbar button and context
            ' item for a command always get the same value.
            BtnUndo.Enabled = CBool(edit And EditState.UndoEnabled)
            SpeedBtnUndo.Enabled = BtnUndo.Enabled
            ContextBtnEditorUndo.Enabled = BtnUndo.Enabled
            BtnRedo.Enabled = CBool(edit And EditState.RedoEnabled)
            SpeedBtnRedo.Enabled = BtnRedo.Enabled
            ContextBtnEditorRedo.Enabled = BtnRedo.Enabled
            BtnCut.Enabled = CBool(edit And EditState.CutEnabled)
            SpeedBtnCut.Enabled = BtnCut.Enabled
            ContextBtnEditorCut.Enabled = BtnCut.Enabled
            BtnCopy.Enabled = CBool(edit And EditState.CopyEnabled)
            SpeedBtnCopy.Enabled = BtnCopy.Enabled
            ContextBtnEditorCopy.Enabled = BtnCopy.Enabled
            BtnPaste.Enabled = CBool(edit And EditState.PasteEnabled)
            SpeedbtnPaste.Enabled = BtnPaste.Enabled
            ContextBtnEditorPaste.Enabled = BtnPaste.Enabled
            BtnDelete.Enabled = CBool(edit And EditState.DeleteEnabled)
            SpeedBtnDelete.Enabled = BtnDelete.Enabled
            ContextBtnEditorDelete.Enabled = BtnDelete.Enabled
            BtnSelectAll.Enabled = CBool(edit And EditState.SelectAllEnabled)
            ContextBtnEditorSelectAll.Enabled = BtnSelectAll.Enabled


        End Sub

    End Class

End Namespace
