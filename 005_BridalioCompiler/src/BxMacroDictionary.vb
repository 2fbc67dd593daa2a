Imports System.Text

''' <summary>
''' provides functionality to manage macros
''' </summary>
Public Class BxMacroDictionary
    Inherits Generic.Dictionary(Of String, BxObjectMacro)

    ''' <summary>
    ''' creates a new instance of a macrodictionary
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' adds a new macro to the macrodictionary
    ''' </summary>
    ''' <param name="identifier">the identifier of the macro</param>
    ''' <param name="replacementList">the replacement list of the macro</param>
    Public Overloads Sub Add(ByVal identifier As BxToken, ByVal replacementList As BxTokenList)
        ' Macros are keyed by identifier text, so an object macro and a function macro with
        ' the same name share one slot.
        If MyBase.ContainsKey(identifier.Text) Then

            Dim lhs As BxObjectMacro = Me.Item(identifier.Text)

            ' A definition whose replacement compares equal is ignored, so the first
            ' definition and its position stay registered.
            If lhs.Replacement.Equals(replacementList) Then
                Return
            Else
                ' The previous definition's position is read before it is removed so the
                ' warning can point to it.
                BxCompiler.AddError(BxErrorID.MacroRedifinitionPreviousDefinedInX _
                                    , identifier, BxErrorType.Warning, Me.Item(identifier.Text).Identifier.Position.ToString)
                ' Removal comes first because Dictionary.Add throws on an existing key; here
                ' the newest definition wins.
                Me.Remove(identifier.Text)
            End If
        End If

        ' This overload always registers a plain object macro, replacing a function macro of
        ' the same name.
        MyBase.Add(identifier.Text, New BxObjectMacro(identifier, replacementList))
    End Sub

    ''' <summary>
    ''' adds a macro to the macrodictionary
    ''' </summary>
    ''' <param name="value">the macro to add</param>
    Public Overloads Sub Add(ByVal value As BxObjectMacro)
        If MyBase.ContainsKey(value.Identifier.Text) Then

            Dim registered As BxObjectMacro = Me.Item(value.Identifier.Text)

            ' Equals dispatches on the registered macro's type, so a function macro also
            ' compares its parameter names.
            If registered.Equals(value) Then
                Return
            Else
                ' Unlike the object-macro overload, this reports an Error and keeps the first
                ' definition.
                BxCompiler.AddError(BxErrorID.MacroRedifinitionPreviousDefinedInX _
                                    , value.Identifier, BxErrorType.Error, registered.Identifier.Position.ToString)

            End If

        Else
            MyBase.Add(value.Identifier.Text, value)
        End If
    End Sub

    ''' <summary>
    ''' adds a new macro to the macrodictionary
    ''' </summary>
    ''' <param name="identifier">the identifier of the macro</param>
    ''' <param name="macroparams">the parameter datas of the macro</param>
    ''' <param name="replacement">the replacement datas of the macro</param>
    Public Overloads Sub Add(ByVal identifier As BxToken, ByVal macroparams As BxTokenList, ByVal replacement As BxTokenList)
        ' Function macros go through the object overload, so a conflicting redefinition is an
        ' error and is not stored.
        Add(New BxFunctionMacro(identifier, macroparams, replacement))
    End Sub

    ''' <summary>
    ''' creates a dump of all registered macros
    ''' </summary>
    Public Function Dump() As String
        Dim sb As New StringBuilder
        sb.AppendLine("Macro Preprocessor Dump")
        ' 112 = 31 + 41 + 40, the widths of the three columns.
        sb.AppendLine(New String("-"c, 112))
        sb.AppendLine(LSet("Identifier", 31) & LSet("Parameter", 41) & LSet("Replacement", 40))
        sb.AppendLine(New String("-"c, 112))
        ' Rows follow dictionary enumeration order, which is not sorted by name.
        For Each de As KeyValuePair(Of String, BxObjectMacro) In Me
            sb.AppendLine(de.Value.ToString)
        Next
        Return sb.ToString
    End Function

End Class
