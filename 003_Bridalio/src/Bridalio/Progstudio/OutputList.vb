Imports Bridalio.Shared

Namespace Bridalio.Progstudio
Public Class OutputList

  Public Sub New()

    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()

    ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

  End Sub


  ''' <summary>
  ''' Only String items are returned; any item of another type is skipped.
  ''' </summary>
  ReadOnly Property Lines() As String()

    Get

      Dim strings As List(Of String) = New List(Of String)

      For Each item In ListBox1.Items

        Dim value = TryCast(item, String)

        If value IsNot Nothing Then

          strings.Add(value)

        End If

      Next

      Return strings.ToArray

    End Get

  End Property

  Private Sub ClearBtn_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles ClearBtn.Activate

    ListBox1.BeginUpdate()

    ListBox1.Items.Clear()

    ListBox1.EndUpdate()

  End Sub

  ''' <summary>
  ''' Must be paired with EndUpdate, otherwise the list stops repainting.
  ''' </summary>
  Public Sub BeginUpdate()

    ListBox1.BeginUpdate()

  End Sub

  Public Sub EndUpdate()

    ListBox1.EndUpdate()

  End Sub

  Public Sub AddLine(ByVal message As String)

    ' A ListBox rejects Nothing as an item, so it becomes an empty line instead.
    If message Is Nothing Then

      message = String.Empty

    End If

    ListBox1.Items.Add(message)

    ' Scrolls so that the newest line is visible.
    ListBox1.TopIndex = ListBox1.Items.Count - 1

  End Sub

  Public Sub AddLine(ByVal format As String, ByVal ParamArray args As Object())

    AddLine(String.Format(format, args))

  End Sub

  Public Sub AddFormat(ByVal formatedLine As String, ByVal ParamArray args As Object())

    AddLine(String.Format(formatedLine, args))

  End Sub

  Public Sub AddLine()

    AddLine(String.Empty)

  End Sub

  ''' <summary>
  ''' Does not scroll; AddText scrolls afterwards.
  ''' </summary>
  Public Sub AddRange(ByVal values As String())

    Me.ListBox1.Items.AddRange(values)

  End Sub


  Public Sub AddText(ByVal txt As String)

    BeginUpdate()

    ' Splits only on CR LF; a lone LF stays inside its line.
    Dim lines = Split(txt, ControlChars.NewLine)

    AddRange(lines)

    lines = Nothing

    EndUpdate()

    ' Scrolls only after EndUpdate, once repainting is allowed again.
    ScrollDown()

  End Sub


  Public Sub ScrollDown()

    ListBox1.TopIndex = ListBox1.Items.Count - 1

  End Sub

  ' Kopiert die markierten Zeilen in die Zwischenablage
  Private Sub CopyBtn_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles CopyBtn.Activate

    ' With no selection the clipboard keeps its content. Every copied line, including the last,
    ' ends with a line break.
    If ListBox1.SelectedIndices.Count > 0 Then

      Dim builder As New System.Text.StringBuilder()

      For Each index As Integer In ListBox1.SelectedIndices

        builder.AppendLine(ListBox1.Items.Item(index).ToString)

      Next

      Clipboard.SetDataObject(builder.ToString)

    End If

  End Sub

  ' Verarbeitung bestimmter Tastenkombinationen
  Private Sub ListBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox1.KeyDown

    ' STRG-A alle Zeilen makieren
    If (e.KeyCode = Keys.A AndAlso e.Control) Then

      ' Auswahl löschen
      ListBox1.BeginUpdate()

      ListBox1.SelectedIndices.Clear()

      For idx = 0 To ListBox1.Items.Count - 1

        ListBox1.SelectedIndices.Add(idx)

      Next

      ListBox1.EndUpdate()

      ' STRG-C kopieren
    ElseIf e.Control AndAlso e.KeyCode = Keys.C Then

      ' Ctrl+C reuses the copy button handler.
      CopyBtn_Activate(sender, EventArgs.Empty)

    End If

  End Sub

End Class
End Namespace
