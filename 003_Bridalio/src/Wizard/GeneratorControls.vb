Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' One delay routine of the start-up code wizard: its label, its duration in milliseconds and
    ''' whether the accumulator multiplies its accuracy. A click selects the row (for removing it).
    ''' </summary>
    Public Class DelayControl
        Inherits UserControl

        Private Shared sCount As Integer

        Private ReadOnly mDelay As NumericUpDown
        Private ReadOnly mLabel As TextBox
        Private ReadOnly mUseAccumulator As CheckBox
        Private mSelected As Boolean

        Public Sub New()
            mDelay = New NumericUpDown With {.Location = New Point(8, 3), .Width = 120, .DecimalPlaces = 3, .Minimum = 0.001D, .Maximum = 100000D, .Value = 1D}
            mLabel = New TextBox With {.Location = New Point(162, 3), .Width = 150, .Text = "Delay" & sCount.ToString(CultureInfo.InvariantCulture)}
            mUseAccumulator = New CheckBox With {.Location = New Point(320, 3), .Width = 20}
            sCount += 1
            Height = 28
            Controls.AddRange(New Control() {mDelay, mLabel, mUseAccumulator})
            For Each c As Control In Controls
                AddHandler c.Enter, AddressOf OnPartEnter
            Next
        End Sub

        ''' <summary>The delay in milliseconds.</summary>
        Public Function GetDelayTimeInMilliseconds() As Double
            Return CDbl(mDelay.Value)
        End Function

        Public Sub SetDelayTimeInMilliseconds(ByVal value As Double)
            mDelay.Value = CDec(value)
        End Sub

        ''' <summary>The label of the delay routine in the generated code.</summary>
        Public Property Label As String
            Get
                Return mLabel.Text
            End Get
            Set(ByVal value As String)
                mLabel.Text = value
            End Set
        End Property

        ''' <summary>Whether the routine counts with the accumulator as an extra loop (multiplied accuracy).</summary>
        Public Property UseAccumulatorForDelay As Boolean
            Get
                Return mUseAccumulator.Checked
            End Get
            Set(ByVal value As Boolean)
                mUseAccumulator.Checked = value
            End Set
        End Property

        ''' <summary>Whether this row is the selected one of its container.</summary>
        Public Property Selected As Boolean
            Get
                Return mSelected
            End Get
            Set(ByVal value As Boolean)
                mSelected = value
                BackColor = If(value, SystemColors.Highlight, SystemColors.Control)
            End Set
        End Property

        Private Sub OnPartEnter(ByVal sender As Object, ByVal e As EventArgs)
            SelectThis()
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            SelectThis()
        End Sub

        ''' <summary>Selects this row and deselects the other rows of the container.</summary>
        Private Sub SelectThis()
            If Parent IsNot Nothing Then
                For Each c As Control In Parent.Controls
                    Dim other As DelayControl = TryCast(c, DelayControl)
                    If other IsNot Nothing AndAlso other IsNot Me Then other.Selected = False
                Next
            End If
            Selected = True
        End Sub

    End Class

End Namespace

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Editor of the eight user-defined characters of a character LCD (5 x 8 dots each), shown in
    ''' two rows of four so that it fits its group beside the load and save buttons. A click on
    ''' a dot switches it. The characters are given as assembler data lines for the LCD's CGRAM,
    ''' and can be saved to and loaded from a file (one character per line, eight byte values).
    ''' </summary>
    Public Class LCDCharEditor
        Inherits UserControl

        Public Const CharCount As Integer = 8
        Public Const Rows As Integer = 8
        Public Const Columns As Integer = 5
        Private Const Dot As Integer = 6
        Private Const CharsPerRow As Integer = 4

        Private ReadOnly mChars(CharCount - 1, Rows - 1) As Byte

        Public Sub New()
            DoubleBuffered = True
            Size = New Size(CharsPerRow * (Columns + 1) * Dot, (CharCount \ CharsPerRow) * (Rows + 1) * Dot)
        End Sub

        ''' <summary>The row bits of character index (bit 4 is the leftmost dot).</summary>
        Public Property CharRow(ByVal index As Integer, ByVal row As Integer) As Byte
            Get
                Return mChars(index, row)
            End Get
            Set(ByVal value As Byte)
                mChars(index, row) = CByte(value And &H1F)
                Invalidate()
            End Set
        End Property

        ''' <summary>The characters as assembler data lines: one DB line of eight bytes per character.</summary>
        Public Function GetCharDefinitions() As String
            Dim sb As New StringBuilder
            For c As Integer = 0 To CharCount - 1
                Dim values As New List(Of String)
                For r As Integer = 0 To Rows - 1
                    values.Add(mChars(c, r).ToString("X2", CultureInfo.InvariantCulture) & "h")
                Next
                sb.AppendLine("    DB " & String.Join(", ", values) & " ; char " & c.ToString(CultureInfo.InvariantCulture))
            Next
            Return sb.ToString()
        End Function

        Public Sub SaveToFile(ByVal path As String)
            Dim lines As New List(Of String)
            For c As Integer = 0 To CharCount - 1
                Dim values As New List(Of String)
                For r As Integer = 0 To Rows - 1
                    values.Add(mChars(c, r).ToString(CultureInfo.InvariantCulture))
                Next
                lines.Add(String.Join(" ", values))
            Next
            File.WriteAllLines(path, lines)
        End Sub

        ''' <summary>Reads a file written by SaveToFile; missing lines or values leave the dots clear.</summary>
        Public Sub LoadFromFile(ByVal path As String)
            Array.Clear(mChars, 0, mChars.Length)
            Dim lines() As String = File.ReadAllLines(path)
            For c As Integer = 0 To Math.Min(CharCount, lines.Length) - 1
                Dim values() As String = lines(c).Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                For r As Integer = 0 To Math.Min(Rows, values.Length) - 1
                    mChars(c, r) = CByte(Byte.Parse(values(r), CultureInfo.InvariantCulture) And &H1F)
                Next
            Next
            Invalidate()
        End Sub

        Private Function DotRect(ByVal c As Integer, ByVal r As Integer, ByVal col As Integer) As Rectangle
            Dim left As Integer = (c Mod CharsPerRow) * (Columns + 1) * Dot
            Dim top As Integer = (c \ CharsPerRow) * (Rows + 1) * Dot
            Return New Rectangle(left + col * Dot, top + r * Dot, Dot - 1, Dot - 1)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            For c As Integer = 0 To CharCount - 1
                For r As Integer = 0 To Rows - 1
                    For col As Integer = 0 To Columns - 1
                        Dim isSet As Boolean = (mChars(c, r) And (1 << (Columns - 1 - col))) <> 0
                        e.Graphics.FillRectangle(If(isSet AndAlso Enabled, Brushes.Black, Brushes.LightGray), DotRect(c, r, col))
                    Next
                Next
            Next
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            For c As Integer = 0 To CharCount - 1
                For r As Integer = 0 To Rows - 1
                    For col As Integer = 0 To Columns - 1
                        If DotRect(c, r, col).Contains(e.Location) Then
                            CharRow(c, r) = CByte(mChars(c, r) Xor (1 << (Columns - 1 - col)))
                            Return
                        End If
                    Next
                Next
            Next
        End Sub

    End Class

    ''' <summary>The code the start-up code wizard generated, in the parts a new system's files take.</summary>
    Public Class GeneratedData
        Public ReadOnly Property InitialisingCode As String
        Public ReadOnly Property ConstantsDefinitionCode As String
        Public ReadOnly Property InterruptCode As String
        Public ReadOnly Property InterruptServiceRoutines As String
        Public ReadOnly Property InludeDirectives As String
        Public ReadOnly Property FunctionDefinitionCode As String
        Public ReadOnly Property AfterCode As String
        Public ReadOnly Property LcdUserChars As String

        Public Sub New(ByVal initialisingCode As String, ByVal constantsDefinitionCode As String, ByVal interruptCode As String,
                       ByVal interruptServiceRoutines As String, ByVal includeDirectives As String, ByVal functionDefinitionCode As String,
                       ByVal afterCode As String, ByVal lcdUserChars As String)
            Me.InitialisingCode = initialisingCode
            Me.ConstantsDefinitionCode = constantsDefinitionCode
            Me.InterruptCode = interruptCode
            Me.InterruptServiceRoutines = interruptServiceRoutines
            Me.InludeDirectives = includeDirectives
            Me.FunctionDefinitionCode = functionDefinitionCode
            Me.AfterCode = afterCode
            Me.LcdUserChars = lcdUserChars
        End Sub
    End Class

End Namespace
