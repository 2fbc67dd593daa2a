Namespace Bridalio.[Shared]
Public Class ArraySwap

    ''' <summary>
    ''' Reverses the byte order inside each word, in place. A short array is padded with zeros to
    ''' whole words, and because the array is ByRef the caller gets the longer one. For example,
    ''' {1,2,3} with 2 gives {2,1,0,3}.
    ''' </summary>
    Public Shared Sub Swap(ByRef Array() As Byte,
                           ByVal BytesPerWord As Integer)

        If BytesPerWord <= 1 Then Return

        Dim i As Integer = 0
        If Array.Length Mod BytesPerWord <> 0 Then
            ' The padding happens before an unsupported size throws below.
            ReDim Preserve Array(Array.Length + BytesPerWord - Array.Length Mod BytesPerWord - 1)
        End If

        Dim mm1 As Byte
        Dim mm2 As Byte
        Dim mm3 As Byte
        Dim mm4 As Byte

        Dim maxPosition As Integer = Array.Length - BytesPerWord
        ' An empty array returns here unchanged.
        If maxPosition < i Then Return
        ' Only 2, 4 and 8 are supported; other sizes above 1 throw.
        Select Case BytesPerWord
            Case 2
                Do
                    mm1 = Array(i)
                    Array(i) = Array(i + 1)
                    Array(i + 1) = mm1

                    i += BytesPerWord
                Loop While i <= maxPosition

            Case 4
                Do
                    mm1 = Array(i)
                    mm2 = Array(i + 1)

                    Array(i) = Array(i + 3)
                    Array(i + 1) = Array(i + 2)

                    Array(i + 2) = mm2
                    Array(i + 3) = mm1

                    i += BytesPerWord
                Loop While i <= maxPosition

            Case 8
                Do
                    mm1 = Array(i)
                    mm2 = Array(i + 1)
                    mm3 = Array(i + 2)
                    mm4 = Array(i + 3)

                    Array(i) = Array(i + 7)
                    Array(i + 1) = Array(i + 6)
                    Array(i + 2) = Array(i + 5)
                    Array(i + 3) = Array(i + 4)

                    Array(i + 4) = mm4
                    Array(i + 5) = mm3
                    Array(i + 6) = mm2
                    Array(i + 7) = mm1

                    i += BytesPerWord
                Loop While i <= maxPosition

            Case Else
                Throw New Exception("Invalid BytesPerWord at ArraySwap")
        End Select

    End Sub

End Class
End Namespace
