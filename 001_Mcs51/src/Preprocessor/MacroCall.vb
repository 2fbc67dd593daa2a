Namespace WrittenMacroCalls
''' <summary>
''' A macro call as written: the macro name and its arguments.
''' </summary>
Friend Class MacroCall
    Private _label As String
    Private _parameters As String()

    Public Sub New(ByVal label As String, ByVal parameters As String())
        _label = label
        _parameters = parameters
    End Sub

    Public Function GetLabel() As String
        Return _label
    End Function

    Public Function GetParameters() As String()
        Return _parameters
    End Function
End Class
End Namespace

Namespace MacroInvocations
''' <summary>
''' A macro call at a file and line.
''' </summary>
Friend Class MacroInvocation
    Private _file As String
    Private _line As Integer
    Private _macro As WrittenMacroCalls.MacroCall

    Public Sub New(ByVal file As String, ByVal line As Integer, ByVal macro As WrittenMacroCalls.MacroCall)
        _file = file
        _line = line
        _macro = macro
    End Sub

    Public Function GetFile() As String
        Return _file
    End Function

    Public Function GetLine() As Integer
        Return _line
    End Function

    Public Function GetMacro() As WrittenMacroCalls.MacroCall
        Return _macro
    End Function
End Class
End Namespace
