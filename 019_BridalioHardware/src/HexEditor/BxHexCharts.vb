Imports Bridalio.Shared

''' <summary>
''' The 2D chart of a hex data document: the values of Length words from Offset as a line, drawn
''' with GDI+. The height runs over the word's whole range, or (AutoHeight) over the values shown.
''' </summary>
Public Class BxHexChart2D
    Inherits Control

    Private Const DefaultLength As Long = 256
    Private mOffset As Long
    Private mLength As Long = DefaultLength
    Private mAutoHeight As Boolean

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        BackColor = Color.White
    End Sub

    ''' <summary>The editor whose document and word settings the chart shows.</summary>
    Public Property Editor As BxHexeditor

    Public ReadOnly Property Offset As Long
        Get
            Return mOffset
        End Get
    End Property

    Public ReadOnly Property Length As Long
        Get
            Return mLength
        End Get
    End Property

    Public Property AutoHeight As Boolean
        Get
            Return mAutoHeight
        End Get
        Set(value As Boolean)
            mAutoHeight = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Shows length words from offset; a length of 0 (or a backward one) shows 256 words.</summary>
    Public Sub SetOffsetAndLength(offset As Long, length As Long)
        If length < 0 Then
            offset += length
            length = -length
        End If
        mOffset = Math.Max(0, offset)
        mLength = If(length <= 1, DefaultLength, length)
        Invalidate()
    End Sub

    ''' <summary>Shows half as many words.</summary>
    Public Sub ZoomIn()
        mLength = Math.Max(4, mLength \ 2)
        Invalidate()
    End Sub

    ''' <summary>Shows twice as many words.</summary>
    Public Sub ZoomOut()
        mLength = Math.Min(1L << 24, mLength * 2)
        Invalidate()
    End Sub

    Public Sub RefreshData()
        Invalidate()
    End Sub

    ''' <summary>The values shown (fewer at the end of the document).</summary>
    Public Function GetValues() As Double()
        If Editor Is Nothing OrElse Editor.Document Is Nothing Then Return New Double() {}
        Dim count As Long = Math.Max(0, Math.Min(mLength, Editor.Document.WordCount - mOffset))
        Dim values(CInt(count) - 1) As Double
        For i As Integer = 0 To values.Length - 1
            values(i) = Editor.GetWordValue(mOffset + i)
        Next
        Return values
    End Function

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        mOffset = Math.Max(0, mOffset - (e.Delta \ 120) * Math.Max(1, mLength \ 8))
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim values As Double() = GetValues()
        Dim g As Graphics = e.Graphics
        Dim area As New Rectangle(50, 10, Math.Max(10, Width - 60), Math.Max(10, Height - 30))
        g.DrawRectangle(Pens.Gray, area)
        If values.Length = 0 Then Return
        Dim minimum As Double = 0
        Dim maximum As Double = Math.Pow(2, 8 * Math.Max(1, Editor.BytesPerWord)) - 1
        If mAutoHeight Then
            minimum = values.Min()
            maximum = values.Max()
            If maximum - minimum < 1 Then maximum = minimum + 1
        End If
        Dim points(values.Length - 1) As PointF
        For i As Integer = 0 To values.Length - 1
            Dim x As Single = area.Left + CSng(If(values.Length = 1, 0, i * area.Width / (values.Length - 1)))
            Dim y As Single = area.Bottom - CSng((values(i) - minimum) / (maximum - minimum) * area.Height)
            points(i) = New PointF(x, Math.Max(area.Top, Math.Min(area.Bottom, y)))
        Next
        If points.Length > 1 Then
            g.DrawLines(Pens.SteelBlue, points)
        Else
            g.FillEllipse(Brushes.SteelBlue, points(0).X - 2, points(0).Y - 2, 4, 4)
        End If
        Dim inv = Globalization.CultureInfo.InvariantCulture
        g.DrawString(maximum.ToString("0", inv), Font, Brushes.Black, 2, area.Top)
        g.DrawString(minimum.ToString("0", inv), Font, Brushes.Black, 2, area.Bottom - Font.Height)
        g.DrawString(mOffset.ToString("X", inv), Font, Brushes.Black, area.Left, area.Bottom + 2)
        Dim lastText As String = (mOffset + values.Length - 1).ToString("X", inv)
        g.DrawString(lastText, Font, Brushes.Black, area.Right - g.MeasureString(lastText, Font).Width, area.Bottom + 2)
    End Sub

End Class

''' <summary>
''' The 3D chart of a hex data document: a map of DimensionY rows of DimensionX words from Offset,
''' drawn as a surface by BxSurfacePlotControl, with the original values (when the document has
''' them) as a second surface.
''' </summary>
Public Class BxHexChart3D
    Inherits UserControl

    Private ReadOnly mPlot As New BxSurfacePlotControl With {.Dock = DockStyle.Fill}
    Private mOffset As Long
    Private mDimensionX As Integer = 16
    Private mDimensionY As Integer = 16
    Private mAutoHeight As Boolean

    Public Sub New()
        Controls.Add(mPlot)
        mPlot.CurrentValuesViewMode = BxChart3DViewMode.Standard
        mPlot.OriginalValuesViewMode = BxChart3DViewMode.Off
    End Sub

    ''' <summary>The editor whose document and word settings the chart shows.</summary>
    Public Property Editor As BxHexeditor

    Public ReadOnly Property Offset As Long
        Get
            Return mOffset
        End Get
    End Property

    Public ReadOnly Property DimensionX As Integer
        Get
            Return mDimensionX
        End Get
    End Property

    Public ReadOnly Property DimensionY As Integer
        Get
            Return mDimensionY
        End Get
    End Property

    Public Property AutoHeight As Boolean
        Get
            Return mAutoHeight
        End Get
        Set(value As Boolean)
            mAutoHeight = value
            RefreshData()
        End Set
    End Property

    ''' <summary>0 shows values under the mouse, 1 rotates, 2 zooms, 3 moves the chart.</summary>
    Public Property CursorMode As Integer
        Get
            Return mPlot.CursorMode
        End Get
        Set(value As Integer)
            mPlot.CursorMode = value
        End Set
    End Property

    Public Property CurrentValuesViewMode As BxChart3DViewMode
        Get
            Return mPlot.CurrentValuesViewMode
        End Get
        Set(value As BxChart3DViewMode)
            mPlot.CurrentValuesViewMode = value
        End Set
    End Property

    Public Property OriginalValuesViewMode As BxChart3DViewMode
        Get
            Return mPlot.OriginalValuesViewMode
        End Get
        Set(value As BxChart3DViewMode)
            mPlot.OriginalValuesViewMode = value
        End Set
    End Property

    ''' <summary>The map starts at this word.</summary>
    Public Sub SetOffset(offset As Long)
        mOffset = Math.Max(0, offset)
        RefreshData()
    End Sub

    ''' <summary>The map has x words a row and y rows (at least 2 each).</summary>
    Public Sub SetDimensions(x As Integer, y As Integer)
        mDimensionX = Math.Max(2, Math.Min(256, x))
        mDimensionY = Math.Max(2, Math.Min(256, y))
        RefreshData()
    End Sub

    ''' <summary>The map's values, row by row (0 past the end of the document).</summary>
    Public Function GetValues() As Double(,)
        Return ReadMap(If(Editor Is Nothing, Nothing, Editor.Document))
    End Function

    Private Function ReadMap(document As HugeFileDocument) As Double(,)
        If Editor Is Nothing OrElse document Is Nothing Then Return Nothing
        Dim values(mDimensionY - 1, mDimensionX - 1) As Double
        Dim bpw As Integer = Math.Max(1, Editor.BytesPerWord)
        Dim data((mDimensionX * mDimensionY) * bpw - 1) As Byte
        Dim read As Integer = document.Read(mOffset * bpw, data, data.Length)
        For row As Integer = 0 To mDimensionY - 1
            For column As Integer = 0 To mDimensionX - 1
                Dim first As Integer = (row * mDimensionX + column) * bpw
                If first + bpw > read Then Continue For
                Dim word(bpw - 1) As Byte
                Array.Copy(data, first, word, 0, bpw)
                If Editor.ByteOrder = BxTypes.BxByteOrder.LittleEndian Then Array.Reverse(word)
                Dim value As Double = 0
                For Each b In word
                    value = value * 256 + b
                Next
                values(row, column) = value
            Next
        Next
        Return values
    End Function

    Public Sub RefreshData()
        If Editor Is Nothing Then Return
        Dim inv = Globalization.CultureInfo.InvariantCulture
        mPlot.SetData(GetValues(), ReadMap(Editor.OriginalDocument), Editor.BytesPerWord, mAutoHeight)
        Dim xLabels(mDimensionX - 1) As String
        For i As Integer = 0 To xLabels.Length - 1
            xLabels(i) = i.ToString(inv)
        Next
        Dim yLabels(mDimensionY - 1) As String
        For i As Integer = 0 To yLabels.Length - 1
            yLabels(i) = (mOffset + i * mDimensionX).ToString("X", inv)
        Next
        mPlot.SetAxisLabels("X", "Y", xLabels, yLabels)
    End Sub

End Class
