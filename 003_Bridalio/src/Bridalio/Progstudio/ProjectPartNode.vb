Imports System.IO
Imports Bridalio.Localizer

Namespace Bridalio.Progstudio

Public Class ProjectPartNode
    Inherits BaseFileSystemNode

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Null or empty text returns False with no message; only invalid characters show the message
    ''' box.
    ''' </summary>
    Protected Function IsNameValid(ByVal value As String) As Boolean
        Dim valid As Boolean = False
        If Not String.IsNullOrEmpty(value) Then
            valid = True
            ' Trimming affects only this check; the caller keeps its untrimmed text.
            value = Trim(value)

            Dim invalids As Char() = Path.GetInvalidFileNameChars()
            For charIndex As Integer = 0 To value.Length - 1
                For j As Integer = 0 To invalids.Length - 1
                    If invalids(j) = value(charIndex) Then
                        valid = False
                    End If

                    If valid = False Then Exit For
                Next

                If valid = False Then Exit For
            Next

            If valid = False Then
                MsgBox(StringProvider.Strings.Files.Messages.InvalidFilenamePleaseCorrectAndRetry, MsgBoxStyle.Information, My.Application.Info.ProductName)
            End If
        End If
        Return valid
    End Function

    Public Overrides Function IsFileSystemSynchronisationValid() As Boolean
        Return True
    End Function
End Class

End Namespace
