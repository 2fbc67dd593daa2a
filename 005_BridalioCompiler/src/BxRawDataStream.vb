''' <summary>
''' implements a stream for data analyzing
''' </summary>
Friend Class BxRawDataStream

#Region "private member variables"

    ''' <summary>
    ''' Shared by all streams; it is only read here.
    ''' </summary>
    Private Shared tridic As New BxTrigraphDictionary

#End Region

#Region "public interface/properties"

    ''' <summary>
    ''' gets or sets whether trigraphs should be allowed
    ''' </summary>
    Public Property AllowTrigraphs() As Boolean

    ''' <summary>
    ''' gets the current position
    ''' </summary>
    Public ReadOnly Property Position() As Bridalio.[Shared].Text.BxRawExactTextPosition
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            ' A new position is built on every call from the current counters.
            Return New Bridalio.[Shared].Text.BxRawExactTextPosition(rawText.FilePath, idx_char, idx_line, idx_col)
        End Get
    End Property

    ''' <summary>
    ''' gets the raw data
    ''' </summary>
    Public ReadOnly Property Data() As Bridalio.[Shared].Text.BxRawText
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            Return rawText
        End Get
    End Property

    ''' <summary>
    ''' gets the next character fromt the stream
    ''' </summary>
    Public Function GetChar() As Integer
        ' -1 signals the end of the text.
        Dim cur As Integer = -1

        If idx_char >= rawText.Text.Length Then
            Return cur ' end reached
        End If

        cur = AscW(rawText.Text.Chars(idx_char))
        idx_col += 1
        Dim pos As Integer
        ' A trigraph needs all three characters inside the text. The loaded value is returned
        ' in its place, and the index and column advance by 3 in total, e.g. a trigraph at
        ' index 10 leaves idx_char at 13.
        If AllowTrigraphs AndAlso cur = AscW("?"c) AndAlso idx_char + 2 < rawText.Text.Length Then
            Dim word As String = rawText.Text.Substring(idx_char, 3)
            If tridic.ContainsKey(word) = True Then
                cur = AscW(tridic(word))
                idx_char += 2
                idx_col += 2
            End If
        ElseIf cur = AscW(ControlChars.Lf) Then
            idx_col = 0
            idx_line += 1
            idx_total_line += 1
        End If

        idx_char += 1

        ' A backslash followed only by spaces and then an LF is skipped along with the LF, so
        ' the next call returns the first character of the following line.
        If idx_char < rawText.Text.Length AndAlso rawText.Text.Chars(idx_char) = "\"c Then
            pos = idx_char
            pos += 1
            ' A tab or CR ends the scan, and the LF must not be the last character of the
            ' text; otherwise the backslash is read as a normal character.
            While pos < rawText.Text.Length - 1 AndAlso rawText.Text.Chars(pos) = " "c
                pos += 1
            End While
            If pos < rawText.Text.Length - 1 AndAlso rawText.Text.Chars(pos) = ControlChars.Lf Then
                pos += 1
                idx_char = pos
                idx_col = 0
                ' Only idx_line counts the continued line; idx_total_line is left unchanged.
                idx_line += 1
            End If
        End If

        Return cur
    End Function

    ''' <summary>
    ''' gets the offset of the current position within its line
    ''' </summary>
    Private Function GetOffset() As Integer
        Dim cur As Char
        Dim found As Boolean
        Dim result As Integer = 0

        ' Walks back to the previous LF and counts raw characters, with a trigraph stepped
        ' over as three.
        Dim i As Integer = idx_char - 1
        While found = False AndAlso i >= 0
            cur = rawText.Text.Chars(i)
            Select Case cur
                Case ControlChars.Lf
                    found = True
                Case Else
                    If AllowTrigraphs AndAlso BxTrigraphDictionary.IsTrigraphEndChar(cur) AndAlso i - 2 >= 0 _
                        AndAlso tridic.ContainsKey(rawText.Text.Substring(i - 2, 3)) Then
                        i -= 3
                        result += 3
                    Else
                        i -= 1
                        result += 1
                    End If

            End Select
        End While

        Return result

    End Function

    ''' <summary>
    ''' widthdraws the last taken character from this list
    ''' </summary>
    Public Sub UngetChar()
        ' At the start of the text there is nothing to take back.
        If idx_char <= 0 Then Return    ' nothing to do
        idx_char -= 1
        idx_col -= 1
        Dim cur As Integer
        If idx_char < rawText.Text.Length Then
            cur = AscW(rawText.Text.Chars(idx_char))
            ' An LF after a backslash and optional spaces was a continuation that GetChar
            ' skipped, so the spaces and backslash are stepped over as well.
            Dim back As Integer = idx_char - 1
            While back >= 0 AndAlso rawText.Text.Chars(back) = " "c
                back -= 1
            End While
            If cur = AscW(ControlChars.Lf) AndAlso back >= 0 AndAlso rawText.Text.Chars(back) = "\"c Then
                ' follows a line continuation... skip it
                idx_line = Math.Max(0, idx_line - 1)
                idx_char = back - 1
                idx_col = GetOffset()
            ElseIf cur = AscW(ControlChars.Lf) Then
                ' Math.Max keeps the line counters from going negative. The column is rebuilt
                ' from the previous LF because it was reset to 0 when the LF was read.
                idx_line = Math.Max(0, idx_line - 1)
                idx_total_line = Math.Max(0, idx_total_line - 1)
                idx_col = GetOffset()
            End If
        End If

        ' A trigraph was consumed as one character, so stepping back lands on its first
        ' character, undoing the extra 2 of index and column.
        If AllowTrigraphs AndAlso idx_char - 2 >= 0 AndAlso BxTrigraphDictionary.IsTrigraphEndChar(rawText.Text.Chars(idx_char)) Then
            Dim word As String = rawText.Text.Substring(idx_char - 2, 3)
            If tridic.ContainsKey(word) Then
                idx_char -= 2
                idx_col -= 2
            End If
        End If

    End Sub

#Region "private member variables"

    Private rawText As Bridalio.[Shared].Text.BxRawText
    Private idx_char, idx_col, idx_line As Integer
    Private idx_total_line As Integer

#End Region

#End Region

    ''' <summary>
    ''' creates a new instance of a stream
    ''' </summary>
    ''' <param name="inputdata">the data to analyze</param>
    Public Sub New(ByVal inputdata As Bridalio.[Shared].Text.BxRawText)
        ' Trigraphs are allowed by default.
        Me.New(inputdata, True)
    End Sub

    ''' <summary>
    ''' creates a new instance of a stream
    ''' </summary>
    ''' <param name="inputData">the data to analyze</param>
    ''' <param name="allowTrigraphs">whether trigraphs should be allowed</param>
    Public Sub New(ByVal inputData As Bridalio.[Shared].Text.BxRawText, ByVal allowTrigraphs As Boolean)
        If inputData Is Nothing Then
            Throw New ArgumentNullException("inputData")
        End If
        ' FilePath is required because Position passes it to every position it creates.
        If inputData.FilePath Is Nothing Then
            Throw New ArgumentNullException("inputData.FilePath")
        End If
        Me.AllowTrigraphs = allowTrigraphs
        rawText = inputData
    End Sub

End Class
