Imports Bridalio.Shared
Imports Bridalio.Compiler.Assembler
Imports Bridalio.Windows.Forms
Imports Bridalio.Compiler.Basic
Imports Bridalio.Compiler.Js
Imports System.IO
Imports Bridalio.Software

Namespace Bridalio.Progstudio
Partial Public Class BxPsEditorContainer
    Inherits TD.SandDock.TabbedDocument

    Private myEditor As iEditor

    Private EditorBackColor As Color

    Private WithEvents ChangeTextTimer As System.Windows.Forms.Timer

    Public ReadOnly Property Editor() As iEditor
        Get
            Return myEditor
        End Get
    End Property

    Public Sub Reload()
        ' Does nothing for an editor that has no file name.
        If myEditor.FileName IsNot Nothing Then
            myEditor.Load(myEditor.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Both arguments are required and throw ArgumentNullException when null. The editor is added
    ''' as a fill-docked child only if it is a Control; otherwise the tab is created with no visible
    ''' content.
    ''' </summary>
    Public Sub New(owner As BxProgStudio, editor As iEditor)
        MyBase.New()

        If owner Is Nothing Then
            Throw New ArgumentNullException("owner")
        End If

        If editor Is Nothing Then
            Throw New ArgumentNullException("editor")
        End If

        myProgStudio = owner

        myEditor = editor

        Manager = owner.SandDockManager1

        Dim editorcontrol As Control = TryCast(editor, Control)

        If editorcontrol IsNot Nothing Then
            editorcontrol.Dock = DockStyle.Fill

            Controls.Add(editorcontrol)
        End If

        TabImage = myProgStudio.Projectmanager1.GetImage(editor.FileName)

        ToolTipText = editor.FileName
        TabText = Path.GetFileName(editor.FileName)
        Margin = New Padding(0)

        EditorBackColor = BackColor

        ChangeTextTimer = New System.Windows.Forms.Timer()

        ' Debounce delay: background work starts 500 ms after the last text change.
        ChangeTextTimer.Interval = 500

        AddHandler editor.IsModifiedChanged, AddressOf Editor_IsModifiedChanged
        AddHandler editor.TextChanged, AddressOf Editor_TextChanged
        AddHandler editor.CaretMoved, AddressOf editor_CaretMoved
        AddHandler editor.FileNameChanged, AddressOf Editor_FileNameChanged
    End Sub

    Private Sub Editor_FileNameChanged(sender As Object, e As EventArgs)
        TabText = Path.GetFileName(Editor.FileName)

        ' The asterisk marks unsaved changes. It is re-added after a rename so the marker is not
        ' lost.
        If myEditor.IsModified Then
            TabText = TabText & "*"
        End If
    End Sub

    Private Sub Editor_IsModifiedChanged(sender As Object, e As EventArgs)
        Dim newText As String = Path.GetFileName(Editor.FileName)

        If myEditor.IsModified Then
            newText = newText & "*"
        End If
        TabText = newText
        myProgStudio.OnStateChangedSetEnables(Me, e)
    End Sub

    Private Sub editor_CaretMoved(sender As Object, e As EventArgs)
        myProgStudio.Commands(PsCommands.UpdateLineColumnTextOfStatusbar).Execute()
    End Sub

    Private Sub Editor_TextChanged(sender As Object, e As EventArgs)
        If Bridalio.Software.Settings.ProgStudio.Compiler.CompileInBackground Then
            ' Stopping before starting restarts the countdown, so continuous typing keeps
            ' postponing the tick. When background compiling is off, text changes never start the
            ' timer.
            ChangeTextTimer.Stop()
            ChangeTextTimer.Start()
        End If
    End Sub

    Private Sub ChangeTextTimer_Tick(sender As Object, e As EventArgs) Handles ChangeTextTimer.Tick
        ' Stopping first makes the tick fire once per pause instead of every 500 ms. Only source
        ' editors feed the AST view.
        ChangeTextTimer.Stop()
        If TypeOf Editor Is BxSourceEditor Then
            myProgStudio.BxASTView1.UpdateContent(Editor.FileName, Editor.Text)
        End If

    End Sub
End Class
End Namespace
