Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Bridalio.[Shared].Utitilities

Namespace Bridalio.[Shared]
''' <summary>
''' Helpers for the focused control and its edit commands.
''' </summary>
Public Class FormHelper

    Private Const WM_CUT As Integer = &H300
    Private Const WM_COPY As Integer = &H301
    Private Const WM_PASTE As Integer = &H302
    Private Const WM_UNDO As Integer = &H304

    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' The innermost active control of the active form, or Nothing when no form of this
    ''' application is active.
    ''' </summary>
    Public Shared Function GetFocusedControl() As Control
        Dim container As ContainerControl = Form.ActiveForm
        If container Is Nothing Then Return Nothing
        Dim active As Control = container.ActiveControl
        Do While TypeOf active Is ContainerControl AndAlso DirectCast(active, ContainerControl).ActiveControl IsNot Nothing
            active = DirectCast(active, ContainerControl).ActiveControl
        Loop
        Return If(active, container)
    End Function

    ''' <summary>
    ''' The edit commands a text box offers in its current state.
    ''' </summary>
    Public Shared Function GetEditState(ByVal textBox As TextBoxBase) As EditState
        Dim state As EditState = EditState.UndoVisible Or EditState.SelectAllEnabled
        If textBox.CanUndo Then state = state Or EditState.UndoEnabled
        If textBox.SelectionLength > 0 Then
            state = state Or EditState.CopyEnabled
            If Not textBox.ReadOnly Then state = state Or EditState.CutEnabled Or EditState.DeleteEnabled
        End If
        If Not textBox.ReadOnly AndAlso Clipboard.ContainsText() Then state = state Or EditState.PasteEnabled
        Return state
    End Function

    ''' <summary>
    ''' The edit commands a combo box offers in its current state; a drop-down list has no text to
    ''' edit.
    ''' </summary>
    Public Shared Function GetEditState(ByVal comboBox As ComboBox) As EditState
        If comboBox.DropDownStyle = ComboBoxStyle.DropDownList Then Return EditState.None
        Dim state As EditState = EditState.UndoVisible Or EditState.UndoEnabled Or EditState.SelectAllEnabled
        If comboBox.SelectionLength > 0 Then state = state Or EditState.CopyEnabled Or EditState.CutEnabled Or EditState.DeleteEnabled
        If Clipboard.ContainsText() Then state = state Or EditState.PasteEnabled
        Return state
    End Function

    Public Shared Sub SendUndoMessage(ByVal handle As IntPtr)
        SendEditMessage(handle, WM_UNDO)
    End Sub

    Public Shared Sub SendCutMessage(ByVal handle As IntPtr)
        SendEditMessage(handle, WM_CUT)
    End Sub

    Public Shared Sub SendCopyMessage(ByVal handle As IntPtr)
        SendEditMessage(handle, WM_COPY)
    End Sub

    Public Shared Sub SendPasteMessage(ByVal handle As IntPtr)
        SendEditMessage(handle, WM_PASTE)
    End Sub

    ''' <summary>
    ''' On Windows the message goes to the window. Elsewhere there is no user32, so a combo box or
    ''' text box of this application gets the same command through its managed members (undo is
    ''' not available for a combo box there).
    ''' </summary>
    Private Shared Sub SendEditMessage(ByVal handle As IntPtr, ByVal msg As Integer)
        If Not BxOSInfo.IsLinuxOrMacOS() Then
            SendMessage(handle, msg, IntPtr.Zero, IntPtr.Zero)
            Exit Sub
        End If
        Dim ctl As Control = Control.FromHandle(handle)
        Dim textBox As TextBoxBase = TryCast(ctl, TextBoxBase)
        Dim comboBox As ComboBox = TryCast(ctl, ComboBox)
        If textBox IsNot Nothing Then
            Select Case msg
                Case WM_UNDO : textBox.Undo()
                Case WM_CUT : textBox.Cut()
                Case WM_COPY : textBox.Copy()
                Case WM_PASTE : textBox.Paste()
            End Select
        ElseIf comboBox IsNot Nothing Then
            Select Case msg
                Case WM_CUT
                    If comboBox.SelectionLength > 0 Then
                        Clipboard.SetText(comboBox.SelectedText)
                        comboBox.SelectedText = ""
                    End If
                Case WM_COPY
                    If comboBox.SelectionLength > 0 Then Clipboard.SetText(comboBox.SelectedText)
                Case WM_PASTE
                    If Clipboard.ContainsText() Then comboBox.SelectedText = Clipboard.GetText()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The program registered to open files like path (from the file type's "open" command in the
    ''' registry), or "" when there is none.
    ''' </summary>
    Public Shared Function GetAssociatedProgramm(ByVal path As String) As String
        Dim extension As String = IO.Path.GetExtension(path)
        If String.IsNullOrEmpty(extension) Then Return ""
        Try
            Using extKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(extension)
                If extKey Is Nothing Then Return ""
                Dim progId As String = TryCast(extKey.GetValue(""), String)
                If String.IsNullOrEmpty(progId) Then Return ""
                Using cmdKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(progId & "\shell\open\command")
                    If cmdKey Is Nothing Then Return ""
                    Dim command As String = TryCast(cmdKey.GetValue(""), String)
                    Return If(command, "")
                End Using
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

End Class
End Namespace
