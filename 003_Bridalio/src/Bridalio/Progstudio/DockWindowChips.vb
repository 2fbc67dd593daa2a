Imports Bridalio
Imports Bridalio.MCS51.Assembler

Namespace Bridalio.Progstudio
Public Class BxChipIncludePair

    Public Include As Global.Bridalio.MCS51.Assembler.BxIncludeFileInfo
    Public Chip As BxMcs51Chip

    Public Sub New(ByVal theInclude As Global.Bridalio.MCS51.Assembler.BxIncludeFileInfo, ByVal theChip As BxMcs51Chip)
        Me.Include = theInclude
        Me.Chip = theChip
    End Sub
End Class

Public Class BxChipIncludePairList
    Inherits List(Of BxChipIncludePair)

    Public Sub New()

    End Sub

    Public Overloads Sub Add(ByVal anIncudeInfo As BxIncludeFileInfo, ByVal aChip As BxMcs51Chip)
        MyBase.Add(New BxChipIncludePair(anIncudeInfo, aChip))
    End Sub

    ''' <summary>
    ''' Chips are compared by reference, not by value.
    ''' </summary>
    Public Function ContainsChip(ByVal aChip As BxMcs51Chip) As Boolean
        For Each thePair As BxChipIncludePair In Me
            If thePair.Chip Is aChip Then
                Return True
            End If
        Next thePair
        Return False
    End Function

    ''' <summary>
    ''' Keeps the first pair for each chip and drops later ones. Survivors are appended again, so
    ''' the order reverses, e.g. A1,B,A2 becomes B,A1.
    ''' </summary>
    Public Sub RemoveMultipleIncludesForSameChip()
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim thePair As BxChipIncludePair = Me(i)
            ' Removing at i and appending at the end leaves lower indices unchanged, so each
            ' original pair is visited once.
            Me.RemoveAt(i)
            If Me.ContainsChip(thePair.Chip) = False Then
                Me.Add(thePair)
            End If
        Next i
    End Sub
End Class
End Namespace
