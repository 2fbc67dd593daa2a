Imports System.Collections.Specialized

Namespace LastUsed

    ''' <summary>
    ''' A most-recently-used list: the newest entry first, no entry twice (names compared without
    ''' regard to case), at most MaxEntries. Each entry is a text with an optional ID (the chip
    ''' variant for chips). GetFromSettingsProvider and SendToSettingsProvider load and store all
    ''' lists in the user settings of this library (My.Settings).
    ''' </summary>
    Public Class LastUsedGeneric

        Public Const MaxEntries As Integer = 10

        Private ReadOnly mStrings As New List(Of String)
        Private ReadOnly mIDs As New List(Of Integer)

        ''' <summary>Raised when the list changed.</summary>
        Public Event ListChanged As EventHandler

        Public Function GetLastUsedStrings() As String()
            Return mStrings.ToArray()
        End Function

        Public Function GetLastUsedIDs() As Integer()
            Return mIDs.ToArray()
        End Function

        Public Sub SetIntoLastUsed(text As String)
            SetIntoLastUsed(-1, text)
        End Sub

        ''' <summary>Puts the entry at the top; an entry with the same text (or the same ID, when given) moves up.</summary>
        Public Sub SetIntoLastUsed(id As Integer, text As String)
            If String.IsNullOrEmpty(text) Then Return
            For i As Integer = mStrings.Count - 1 To 0 Step -1
                If String.Equals(mStrings(i), text, StringComparison.OrdinalIgnoreCase) OrElse (id >= 0 AndAlso mIDs(i) = id) Then
                    mStrings.RemoveAt(i)
                    mIDs.RemoveAt(i)
                End If
            Next
            mStrings.Insert(0, text)
            mIDs.Insert(0, id)
            Do While mStrings.Count > MaxEntries
                mStrings.RemoveAt(mStrings.Count - 1)
                mIDs.RemoveAt(mIDs.Count - 1)
            Loop
            RaiseEvent ListChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Empties the list (handler of the menus' "clear all items").</summary>
        Public Sub ClearList(sender As Object, e As EventArgs)
            mStrings.Clear()
            mIDs.Clear()
            RaiseEvent ListChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>The entries as stored: "id|text" per entry.</summary>
        Private Function ToCollection() As StringCollection
            Dim result As New StringCollection
            For i As Integer = 0 To mStrings.Count - 1
                result.Add(mIDs(i).ToString(Globalization.CultureInfo.InvariantCulture) & "|" & mStrings(i))
            Next
            Return result
        End Function

        Private Sub FromCollection(items As StringCollection)
            mStrings.Clear()
            mIDs.Clear()
            If items Is Nothing Then Return
            For Each item As String In items
                Dim bar As Integer = item.IndexOf("|"c)
                Dim id As Integer = -1
                If bar > 0 Then Integer.TryParse(item.Substring(0, bar), id)
                mStrings.Add(item.Substring(bar + 1))
                mIDs.Add(id)
                If mStrings.Count >= MaxEntries Then Exit For
            Next
        End Sub

        Public Shared Sub GetFromSettingsProvider()
            LastUsedProjects.GetInstance().FromCollection(My.Settings.LastUsedProjects)
            LastUsedFiles.GetInstance().FromCollection(My.Settings.LastUsedFiles)
            LastUsedChips.GetInstance().FromCollection(My.Settings.LastUsedChips)
        End Sub

        Public Shared Sub SendToSettingsProvider()
            My.Settings.LastUsedProjects = LastUsedProjects.GetInstance().ToCollection()
            My.Settings.LastUsedFiles = LastUsedFiles.GetInstance().ToCollection()
            My.Settings.LastUsedChips = LastUsedChips.GetInstance().ToCollection()
            My.Settings.Save()
        End Sub

    End Class

    ''' <summary>The project files (.pep) last opened or saved.</summary>
    Public Class LastUsedProjects
        Inherits LastUsedGeneric
        Private Shared ReadOnly mInstance As New LastUsedProjects
        Public Shared Function GetInstance() As LastUsedProjects
            Return mInstance
        End Function
    End Class

    ''' <summary>The data files last loaded.</summary>
    Public Class LastUsedFiles
        Inherits LastUsedGeneric
        Private Shared ReadOnly mInstance As New LastUsedFiles
        Public Shared Function GetInstance() As LastUsedFiles
            Return mInstance
        End Function
    End Class

    ''' <summary>The chips last chosen, with their chip variant IDs.</summary>
    Public Class LastUsedChips
        Inherits LastUsedGeneric
        Private Shared ReadOnly mInstance As New LastUsedChips
        Public Shared Function GetInstance() As LastUsedChips
            Return mInstance
        End Function
    End Class

End Namespace
