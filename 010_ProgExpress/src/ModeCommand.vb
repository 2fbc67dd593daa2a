Option Compare Text

''' <summary>
''' Maps a script mode name to a ProgExpressModeEnum value; matching ignores case.
''' </summary>
Public Class ModeCommand
    Inherits RemoteCommandWithParameter

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        ' Unknown names match no case, so a typo leaves the current mode unchanged without any
        ' message.
        Select Case Me.Argument.ToLower
            Case "startscreen"
                context.ChangeMode(ProgExpressModeEnum.StartScreen, False)
            Case "program"
                context.ChangeMode(ProgExpressModeEnum.ProgramChip, False)
            Case "copy"
                context.ChangeMode(ProgExpressModeEnum.CopyChip, False)
            Case "read"
                context.ChangeMode(ProgExpressModeEnum.ReadChip, False)
            Case "production"
                context.ChangeMode(ProgExpressModeEnum.ProductionMode, False)
            ' Both spellings select the hex editor.
            Case "hexeditor", "editor"
                context.ChangeMode(ProgExpressModeEnum.HexEditor, False)
            Case "options"
                context.ChangeMode(ProgExpressModeEnum.SoftwareOptions, False)
        End Select
    End Sub

#Region "Constructors"

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub

#End Region
End Class
