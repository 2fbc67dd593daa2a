Imports System.IO
Imports Bridalio.Shared

Public Class RemoteFileCommand
    Inherits RemoteCommandWithParameter

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        Dim myFilePath As String = Me.Argument
        Dim myCommandList As New List(Of IRemoteCommand)
        Dim numberOfSplitLines As String()

        ' Reads the whole script at once; a missing file throws here before anything is queued.
        numberOfSplitLines = System.IO.File.ReadAllLines(myFilePath)

        For Each line As String In numberOfSplitLines
            line = Trim(line)
            ' Ignore Comments
            If line.StartsWith(";") Then
                Continue For
            End If

            ' Insert missing "--", unless the line is blank or already begins with "--"
            If line.Length > 0 AndAlso Not line.StartsWith("--") Then
                line = "--" & line
            End If

            BxRemoteControl.ParseArgumentsAndAppend(myCommandList, BxArgumentParser.StringToArguments(line))
        Next

        ' Inserting at index 0 runs the script's commands before anything already queued, in the
        ' file's order.
        context.RemoteControl.Commands.InsertRange(0, myCommandList)
    End Sub

#Region "Constructors"

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub

#End Region
End Class
