Imports System.Text.RegularExpressions
Imports Bridalio.Localizer
Imports Bridalio.MCS51.Assembler

Namespace MacroSubstitution
''' <summary>
''' Keeps the macros defined so far. While a definition is open, each line of its body is
''' recorded instead of written out. A call expands the body with each parameter name replaced
''' by its argument, and runs the expanded lines through the preprocessor like source lines of
''' the file and lines the body was defined at.
''' </summary>
Friend Class MacroSubstitutor

    Private Class MacroDefinition
        Public Name As String
        Public Parameters As String()
        Public Position As PreprocessorContext.SourcePosition
        Public Body As New List(Of String)
        Public BodyLines As New List(Of Integer)
    End Class

    Private _pp As BxPreprocessor
    Private _macros As New Dictionary(Of String, MacroDefinition)(StringComparer.OrdinalIgnoreCase)
    Private _recording As MacroDefinition
    Private _expanding As New List(Of String)

    Public Sub New(ByVal pp As BxPreprocessor)
        _pp = pp
    End Sub

    ''' <summary>True between a macro's header line and its ENDM.</summary>
    Public ReadOnly Property IsRecording As Boolean
        Get
            Return _recording IsNot Nothing
        End Get
    End Property

    ''' <summary>The header line of the definition being recorded.</summary>
    Public Function RecordingPosition() As PreprocessorContext.SourcePosition
        Return _recording.Position
    End Function

    ''' <summary>Opens the definition of macro name; the body starts on the next line.</summary>
    Public Sub BeginDefinition(ByVal name As String, ByVal parameters As String())
        _recording = New MacroDefinition() With {.Name = name, .Parameters = parameters, .Position = _pp.GetContext().GetPosition()}
    End Sub

    ''' <summary>Closes the open definition; a later definition of the same name replaces it.</summary>
    Public Sub EndDefinition()
        _macros(_recording.Name) = _recording
        _recording = Nothing
    End Sub

    ''' <summary>
    ''' While a definition is open, records content as the next body line, writes an empty line
    ''' in its place and returns True; otherwise returns False.
    ''' </summary>
    Public Function Substitute(ByVal content As String) As Boolean
        If _recording Is Nothing Then Return False
        _recording.Body.Add(content)
        _recording.BodyLines.Add(_pp.GetContext().GetPosition().GetLine())
        _pp.GetOutput().WriteEmptyLine()
        Return True
    End Function

    ''' <summary>
    ''' Expands a macro call. An unknown macro, a wrong number of arguments or a macro that calls
    ''' itself is reported at the call.
    ''' </summary>
    Public Sub AddInvocation(ByVal invocation As MacroInvocations.MacroInvocation)
        Dim name As String = invocation.GetMacro().GetLabel()
        Dim arguments As String() = invocation.GetMacro().GetParameters()
        Dim definition As MacroDefinition = Nothing
        If Not _macros.TryGetValue(name, definition) Then
            _pp.Errors.Add(invocation.GetFile(), invocation.GetLine(), 0, StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError001 & " """ & name & """.")
            Return
        End If
        If arguments.Length <> definition.Parameters.Length OrElse _expanding.Contains(name, StringComparer.OrdinalIgnoreCase) Then
            _pp.Errors.Add(invocation.GetFile(), invocation.GetLine(), 0, StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002)
            Return
        End If

        _expanding.Add(name)
        For i As Integer = 0 To definition.Body.Count - 1
            Dim text As String = definition.Body(i)
            For p As Integer = 0 To definition.Parameters.Length - 1
                text = Regex.Replace(text, "\b" & Regex.Escape(definition.Parameters(p)) & "\b", arguments(p).Replace("$", "$$"), RegexOptions.IgnoreCase)
            Next
            _pp.ProcessLine(New BxAssemblerLine(definition.Position.GetFile(), definition.BodyLines(i), text))
        Next
        _expanding.RemoveAt(_expanding.Count - 1)
    End Sub

End Class
End Namespace
