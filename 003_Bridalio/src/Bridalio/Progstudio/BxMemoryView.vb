Namespace Bridalio.Progstudio
Public Class BxMemoryView

    Declare Function SetScrollPos Lib "user32.dll" (ByVal hwnd As Integer, ByVal nBar As Integer, ByVal nPos As Integer, ByVal bRedraw As Integer) As Integer
    Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Declare Function GetScrollPos Lib "user32.dll" (ByVal hwnd As Integer, ByVal nBar As Integer) As Integer
    Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hwndLock As Integer) As Integer

    Private Const EM_LINESCROLL = &HB6

#Region "Properties"
    Private mProgStudio As BxProgStudio
    Public Property ProgStudio() As BxProgStudio
        Get
            Return mProgStudio
        End Get
        Set(ByVal value As BxProgStudio)
            If mProgStudio IsNot value Then mProgStudio = value
        End Set
    End Property
#End Region

#Region "Events"
    Public Event MemorySegmentChanged As System.EventHandler

    Private Sub ToolBarButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DirectButton.Activate, IDataButton.Activate, CodeButton.Activate, XDataButton.Activate
        Dim btn As TD.SandBar.ButtonItem = TryCast(sender, TD.SandBar.ButtonItem)
        If btn Is Nothing Then Exit Sub
        ' Clicking the button that is already checked neither refreshes the view nor raises
        ' MemorySegmentChanged.
        If currentBtn Is btn Then Exit Sub


        currentBtn.Checked = False
        btn.Checked = True
        currentBtn = btn

        UpdateView(False)
        OnMemorySegmentChanged(EventArgs.Empty)
    End Sub

    Protected Overridable Sub OnMemorySegmentChanged(ByVal e As System.EventArgs)
        RaiseEvent MemorySegmentChanged(Me, e)
    End Sub
#End Region

    Private currentBtn As TD.SandBar.ButtonItem

#Region "Subs"
    Public Sub UpdateView(ByVal restorePos As Boolean)
        ' Guards against re-entrant calls. A nested call made while a refresh is running returns
        ' without doing anything.
        Static inProc As Boolean = False
        If ProgStudio Is Nothing Then Throw New NotSupportedException("Calling UpdateView of BxMemoryView when not assigned to a BxProgSTudio instance.")
        If Not inProc Then
            inProc = True
            Try

            Dim scrollpos, selStart, selLength As Int32
            If restorePos Then
                scrollpos = GetScrollPos(TextBox1.Handle, 1)
                selStart = TextBox1.SelectionStart
                selLength = TextBox1.SelectionLength
            End If

            Dim v As String = String.Empty
            Dim dbg As BxDebugger = ProgStudio.Debugger

            If currentBtn Is DirectButton Then
                v = dbg.Simulator.Memory.DumpDirectMemory
            ElseIf currentBtn Is IDataButton Then
                v = dbg.Simulator.Memory.DumpIDATAMemory
            ElseIf currentBtn Is XDataButton Then
                v = dbg.Simulator.Memory.DumpXDataMemory
            ElseIf currentBtn Is CodeButton Then
                v = dbg.Simulator.Memory.DumpCodeMemory
            End If

            Dim updated As Boolean
            ' Text, selection and scroll are only touched when the dump has changed. With
            ' restorePos False, selStart, selLength and scrollpos stay 0, so the view goes to the
            ' top.
            If Me.TextBox1.Text <> v Then
                TextBox1.Text = v
                TextBox1.Select(selStart, selLength)
                updated = True
            End If

            Try
                If updated Then
                    ' Setting Text moved the box back to the top. Scrolling down by the saved
                    ' vertical position (bar 1), used as a line count, brings the old view back.
                    SetScrollPos(TextBox1.Handle, 1, scrollpos, -1)
                    SendMessage(TextBox1.Handle, EM_LINESCROLL, 0, scrollpos)
                End If
            Catch ex As Exception
                MsgBox("Error setting ScrollBar Position.", MsgBoxStyle.OkOnly, Nothing)
            End Try
            Finally
                inProc = False
            End Try
        End If
    End Sub
#End Region

    ''' <summary>
    ''' currentBtn must start as DirectButton to match its Checked state in the designer.
    ''' ToolBarButtonClick unchecks currentBtn without a null check.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        currentBtn = DirectButton
    End Sub
End Class
End Namespace
