Namespace Language
    ''' <summary>
    ''' Messages named by a MessageKeys key. The message texts are not in the repository, so a
    ''' message reads as its key in brackets followed by its arguments.
    ''' </summary>
    Friend NotInheritable Class App
        Private Sub New()
        End Sub

        Public Shared Function Message(ByVal key As String, ByVal ParamArray args As Object()) As String
            Dim text As String = "[" & key & "]"
            If args IsNot Nothing AndAlso args.Length > 0 Then
                text &= " " & String.Join(", ", args)
            End If
            Return text
        End Function
    End Class
End Namespace

''' <summary>
''' Keys of the messages Language.App.Message reads.
''' </summary>
Friend NotInheritable Class MessageKeys
    Private Sub New()
    End Sub

    Friend NotInheritable Class Common
        Private Sub New()
        End Sub

        Public Const AssemblerParameterNotFound As String = "AssemblerParameterNotFound"
    End Class
End Class
