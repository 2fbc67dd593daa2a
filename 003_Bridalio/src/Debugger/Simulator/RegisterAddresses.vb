Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Direct addresses of registers that the instructions name.
    ''' </summary>
    Public Enum IDATARegister
        eAcc = &HE0
    End Enum

    ''' <summary>
    ''' Bit addresses of the flags and accumulator bits that the instructions name.
    ''' </summary>
    Public NotInheritable Class IDATABits

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The flags in PSW (D0h).
        ''' </summary>
        Public Enum ePSW
            eOv = &HD2
            eAc = &HD6
            eCy = &HD7
        End Enum

        ''' <summary>
        ''' The bits of the accumulator (E0h).
        ''' </summary>
        Public Enum eACC
            eBit0 = &HE0
            eBit7 = &HE7
        End Enum

    End Class

    ''' <summary>
    ''' Looks up texts of the simulator's messages. The text table is not part of the sources, so
    ''' each lookup returns a neutral marker of its key and arguments.
    ''' </summary>
    Friend NotInheritable Class Resources

        Private Sub New()
        End Sub

        Public Shared Function TEXT(ByVal key As String, ByVal ParamArray args() As Object) As String
            If args Is Nothing OrElse args.Length = 0 Then Return "[" & key & "]"
            Return "[" & key & " " & String.Join(" ", args) & "]"
        End Function

    End Class

End Namespace
