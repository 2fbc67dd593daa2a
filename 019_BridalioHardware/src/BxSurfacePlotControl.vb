Imports System.Drawing.Drawing2D

''' <summary>
''' Draws a lightweight 3D surface plot of one or two data grids.
''' </summary>
Friend Class BxSurfacePlotControl
    Inherits Control

    ''' <summary>
    ''' Point in plot space. X runs along columns and Z along rows, both from -0.5 to 0.5. Y is
    ''' height from BaseHeight to TopHeight. Value keeps the raw data value for colour, contours
    ''' and labels.
    ''' </summary>
    Private Structure Vertex3

        Public ReadOnly X As Double

        Public ReadOnly Y As Double

        Public ReadOnly Z As Double

        Public ReadOnly Value As Double

        Public Sub New(xCoordinate As Double, yCoordinate As Double, zCoordinate As Double, vertexValue As Double)
            Me.X = xCoordinate
            Me.Y = yCoordinate
            Me.Z = zCoordinate
            Me.Value = vertexValue
        End Sub

    End Structure

    Private Structure ProjectedVertex

        Public ReadOnly Point As PointF

        Public ReadOnly Depth As Double

        Public Sub New(projectedPoint As PointF, projectedDepth As Double)
            Me.Point = projectedPoint
            Me.Depth = projectedDepth
        End Sub

    End Structure

    ''' <summary>
    ''' A filled polygon or, with two points, a line. A transparent fill or stroke skips that
    ''' part.
    ''' </summary>
    Private NotInheritable Class SurfaceFacet

        Public ReadOnly Points As PointF()

        Public ReadOnly Depth As Double

        Public ReadOnly FillColor As Color

        Public ReadOnly StrokeColor As Color

        Public ReadOnly StrokeWidth As Single

        Public Sub New(facetPoints As PointF(), facetDepth As Double, facetFillColor As Color, facetStrokeColor As Color, facetStrokeWidth As Single)
            Me.Points = facetPoints
            Me.Depth = facetDepth
            Me.FillColor = facetFillColor
            Me.StrokeColor = facetStrokeColor
            Me.StrokeWidth = facetStrokeWidth
        End Sub

    End Class

    Private NotInheritable Class SurfaceHitPoint

        Public ReadOnly Point As PointF

        Public ReadOnly Text As String

        Public ReadOnly Key As String

        Public Sub New(hitPoint As PointF, hitText As String, hitKey As String)
            Me.Point = hitPoint
            Me.Text = hitText
            Me.Key = hitKey
        End Sub

    End Class

    ''' <summary>
    ''' The height span from BaseHeight to TopHeight is 0.9, which matches the 0.9 multipliers
    ''' used for surface, contour and tick heights.
    ''' </summary>
    Private Const BaseHeight As Double = -0.45R

    Private Const TopHeight As Double = 0.45R

    Private Shared ReadOnly PaletteColors As Color() = {
        Color.DarkBlue,
        Color.Blue,
        Color.Green,
        Color.Yellow,
        Color.Red,
        Color.DarkRed
    }

    Private mActualData As Double(,)

    Private mOriginalData As Double(,)

    Private mCurrentValuesViewMode As BxChart3DViewMode

    Private mOriginalValuesViewMode As BxChart3DViewMode

    Private mCursorMode As Integer

    Private mBytesPerWord As Integer = 1

    Private mAutoSizeHeight As Boolean

    Private mMinimumValue As Double

    Private mMaximumValue As Double = 260.0R

    Private mXAxisTitle As String = String.Empty

    Private mDepthAxisTitle As String = String.Empty

    Private mXAxisLabels As String() = Array.Empty(Of String)()

    Private mDepthAxisLabels As String() = Array.Empty(Of String)()

    Private mYaw As Double = -45.0R

    Private mPitch As Double = -28.0R

    Private mZoom As Double = 1.0R

    Private mPan As PointF

    Private mProjectionCenter As PointF

    Private mProjectionScale As Double

    Private mYawCosine As Double

    Private mYawSine As Double

    Private mPitchCosine As Double

    Private mPitchSine As Double

    Private mDragging As Boolean

    Private mLastMousePosition As Point

    Private ReadOnly mToolTip As ToolTip = New ToolTip()

    Private ReadOnly mHitPoints As List(Of SurfaceHitPoint) = New List(Of SurfaceHitPoint)()

    Private mToolTipKey As String = String.Empty

    Public Sub New()

        ' Double-buffered user painting. ResizeRedraw refits the projection whenever the size
        ' changes.
        SetStyle(ControlStyles.AllPaintingInWmPaint _
                 Or ControlStyles.OptimizedDoubleBuffer _
                 Or ControlStyles.ResizeRedraw _
                 Or ControlStyles.UserPaint, True)

        TabStop = True
        BackColor = SystemColors.Control

    End Sub

    Public Property BackgroundStartColor As Color = Color.Lavender

    Public Property BackgroundEndColor As Color = Color.LightSteelBlue

    Public Property ShowLegend As Boolean

    Public Property CurrentValuesViewMode As BxChart3DViewMode
        Get
            Return mCurrentValuesViewMode
        End Get
        Set(value As BxChart3DViewMode)
            If mCurrentValuesViewMode = value Then Return

            mCurrentValuesViewMode = value
            Invalidate()
        End Set
    End Property

    Public Property OriginalValuesViewMode As BxChart3DViewMode
        Get
            Return mOriginalValuesViewMode
        End Get
        Set(value As BxChart3DViewMode)
            If mOriginalValuesViewMode = value Then Return

            mOriginalValuesViewMode = value
            Invalidate()
        End Set
    End Property

    Public Property CursorMode As Integer
        Get
            Return mCursorMode
        End Get
        Set(value As Integer)
            ' Mode 0 shows hover tooltips, 1 rotates, 2 zooms and 3 pans. Values outside 0 to
            ' 3 are clamped.
            mCursorMode = Math.Max(0, Math.Min(3, value))

            Select Case mCursorMode
                Case 0
                    Cursor = Cursors.Cross
                Case 1, 3
                    Cursor = Cursors.SizeAll
                Case 2
                    Cursor = Cursors.SizeNS
            End Select

            mToolTip.Hide(Me)
            mToolTipKey = String.Empty
        End Set
    End Property

    Public Sub SetData(actualData As Double(,),
                       originalData As Double(,),
                       bytesPerWord As Integer,
                       autoSizeHeight As Boolean)

        mActualData = actualData
        mOriginalData = originalData
        ' Word size is at least 1, so the fixed range is at least 0 to 260.
        mBytesPerWord = Math.Max(1, bytesPerWord)
        mAutoSizeHeight = autoSizeHeight
        ' The range must be updated before the repaint, since every height and colour is
        ' normalised against it.
        UpdateValueRange()
        Invalidate()

    End Sub

    Public Sub SetAxisLabels(xAxisTitle As String,
                             depthAxisTitle As String,
                             xAxisLabels As String(),
                             depthAxisLabels As String())

        ' Null inputs become empty, so drawing code can test Length without null checks.
        mXAxisTitle = If(xAxisTitle, String.Empty)
        mDepthAxisTitle = If(depthAxisTitle, String.Empty)
        mXAxisLabels = If(xAxisLabels, Array.Empty(Of String)())
        mDepthAxisLabels = If(depthAxisLabels, Array.Empty(Of String)())
        Invalidate()

    End Sub

    Private Sub UpdateValueRange()

        If Not mAutoSizeHeight Then
            mMinimumValue = 0.0R
            ' Without auto-sizing the range is fixed from 0 to 260 raised to the word size.
            ' For example, 2 bytes per word gives 0 to 67600. Values outside it are pinned by
            ' NormalizeValue.
            mMaximumValue = Math.Pow(260.0R, mBytesPerWord)
            Return
        End If

        Dim minimum = [Double].PositiveInfinity
        Dim maximum = [Double].NegativeInfinity
        AccumulateRange(mActualData, minimum, maximum)
        AccumulateRange(mOriginalData, minimum, maximum)

        ' Stays infinite only when both grids are null, empty or wholly non-finite. A unit
        ' range is used instead.
        If [Double].IsInfinity(minimum) OrElse [Double].IsInfinity(maximum) Then
            minimum = 0.0R
            maximum = 1.0R
        ElseIf Math.Abs(maximum - minimum) < [Double].Epsilon Then
            Dim rangePadding = Math.Max(0.5R, Math.Abs(maximum) * 0.05R)
            minimum -= rangePadding
            maximum += rangePadding
        End If

        mMinimumValue = minimum
        mMaximumValue = maximum

    End Sub

    Private Shared Sub AccumulateRange(data As Double(,),
                                       ByRef minimum As Double,
                                       ByRef maximum As Double)

        If data Is Nothing Then Return

        For row As Integer = 0 To data.GetLength(0) - 1
            For column As Integer = 0 To data.GetLength(1) - 1
                Dim value = data(row, column)
                ' NaN and infinite cells are ignored for the range.
                If [Double].IsNaN(value) OrElse [Double].IsInfinity(value) Then Continue For

                minimum = Math.Min(minimum, value)
                maximum = Math.Max(maximum, value)
            Next column
        Next row

    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)

        MyBase.OnPaint(e)

        ' Nothing is drawn below a 2-pixel client area.
        If ClientSize.Width < 2 OrElse ClientSize.Height < 2 Then Return

        ' Quality drops while dragging to keep redraws quick. OnMouseUp repaints at full
        ' quality.
        e.Graphics.SmoothingMode = If(mDragging, SmoothingMode.HighSpeed, SmoothingMode.AntiAlias)
        e.Graphics.PixelOffsetMode = If(mDragging, PixelOffsetMode.HighSpeed, PixelOffsetMode.HighQuality)

        Using backgroundBrush As New LinearGradientBrush(ClientRectangle,
                                                         BackgroundStartColor,
                                                         BackgroundEndColor,
                                                         LinearGradientMode.Horizontal)

            e.Graphics.FillRectangle(backgroundBrush, ClientRectangle)
        End Using

        ' Must run before any Project call in this paint, because it sets the trigonometry,
        ' scale and centre that Project reads.
        ConfigureProjection()
        DrawFloor(e.Graphics)
        DrawAxes(e.Graphics)

        Dim facets As New List(Of SurfaceFacet)()
        AppendSurfaceFacets(facets, mActualData, mCurrentValuesViewMode, False)
        AppendSurfaceFacets(facets, mOriginalData, mOriginalValuesViewMode, True)
        AppendSurfaceLines(facets, mActualData, mCurrentValuesViewMode, False)
        AppendSurfaceLines(facets, mOriginalData, mOriginalValuesViewMode, True)
        ' Painter's algorithm: larger depth is farther from the viewer, so sorting by
        ' descending depth draws far facets first and near ones over them. List.Sort is
        ' unstable, so equal depths have no fixed order.
        facets.Sort(Function(leftFacet, rightFacet) rightFacet.Depth.CompareTo(leftFacet.Depth))

        ' Brushes and pens are cached by colour for this one paint and released in the Finally
        ' block, even if drawing throws.
        Dim fillBrushes As New Dictionary(Of Integer, SolidBrush)()
        Dim strokePens As New Dictionary(Of Long, Pen)()

        Try
            For Each facet In facets
                If facet.FillColor.A > 0 Then
                    Dim fillColorKey = facet.FillColor.ToArgb()
                    Dim fillBrush As SolidBrush = Nothing
                    If Not fillBrushes.TryGetValue(fillColorKey, fillBrush) Then
                        fillBrush = New SolidBrush(facet.FillColor)
                        fillBrushes.Add(fillColorKey, fillBrush)
                    End If

                    e.Graphics.FillPolygon(fillBrush, facet.Points)
                End If

                If facet.StrokeColor.A > 0 Then
                    ' The pen key packs colour and width into one Long. Width 1.35 gives 1350.
                    ' Widths must stay below 10, or the width part reaches 10000 and collides
                    ' with the next colour's keys.
                    Dim strokeColorKey = facet.StrokeColor.ToArgb() * 10000L + CInt(facet.StrokeWidth * 1000)
                    Dim strokePen As Pen = Nothing
                    If Not strokePens.TryGetValue(strokeColorKey, strokePen) Then
                        strokePen = New Pen(facet.StrokeColor, facet.StrokeWidth)
                        strokePens.Add(strokeColorKey, strokePen)
                    End If

                    ' Two-point facets are line segments from the wireframe and contour
                    ' builders.
                    If facet.Points.Length = 2 Then
                        e.Graphics.DrawLine(strokePen, facet.Points(0), facet.Points(1))
                    Else
                        e.Graphics.DrawPolygon(strokePen, facet.Points)
                    End If
                End If
            Next facet
        Finally
            For Each fillBrush In fillBrushes.Values
                fillBrush.Dispose()
            Next fillBrush

            For Each strokePen In strokePens.Values
                strokePen.Dispose()
            Next strokePen
        End Try

        ' Hit points store screen positions from this paint's projection. They are therefore
        ' rebuilt on every paint in hover mode and cleared otherwise.
        If mCursorMode = 0 Then
            BuildHitPoints()
        Else
            mHitPoints.Clear()
        End If

    End Sub

    Private Sub DrawFloor(canvas As Graphics)

        Dim floorPoints As ProjectedVertex() = {
            Project(New Vertex3(-0.5R, BaseHeight, -0.5R, mMinimumValue)),
            Project(New Vertex3(0.5R, BaseHeight, -0.5R, mMinimumValue)),
            Project(New Vertex3(0.5R, BaseHeight, 0.5R, mMinimumValue)),
            Project(New Vertex3(-0.5R, BaseHeight, 0.5R, mMinimumValue))
        }

        Dim floorPolygon As PointF() = New PointF(floorPoints.Length - 1) {}
        For index = 0 To floorPoints.Length - 1
            floorPolygon(index) = floorPoints(index).Point
        Next index

        Using fillBrush As New SolidBrush(Color.FromArgb(65, Color.White))
            canvas.FillPolygon(fillBrush, floorPolygon)
        End Using

        Using borderPen As New Pen(Color.FromArgb(75, 70, 80, 95), 1.0F)
            Dim columnCount = GetColumnCount()
            Dim rowCount = GetRowCount()
            Dim xTickStep = TickStep(columnCount, 12)
            Dim depthTickStep = TickStep(rowCount, 12)

            ' Math.Max keeps at least two passes, so a one-column grid still draws a line.
            ' AxisPosition then returns 0 for both.
            For column = 0 To Math.Max(1, columnCount - 1) Step xTickStep
                Dim x = AxisPosition(column, columnCount)
                canvas.DrawLine(borderPen,
                                Project(New Vertex3(x, BaseHeight, -0.5R, 0.0R)).Point,
                                Project(New Vertex3(x, BaseHeight, 0.5R, 0.0R)).Point)
            Next column

            For row = 0 To Math.Max(1, rowCount - 1) Step depthTickStep
                Dim y = AxisPosition(row, rowCount)
                canvas.DrawLine(borderPen,
                                Project(New Vertex3(-0.5R, BaseHeight, y, 0.0R)).Point,
                                Project(New Vertex3(0.5R, BaseHeight, y, 0.0R)).Point)
            Next row
        End Using

    End Sub

    Private Sub AppendSurfaceFacets(facets As List(Of SurfaceFacet),
                                    data As Double(,),
                                    mode As BxChart3DViewMode,
                                    isOriginal As Boolean)

        ' WireFrame draws no filled cells. Its lines come from AppendSurfaceLines.
        If data Is Nothing OrElse mode = BxChart3DViewMode.Off OrElse mode = BxChart3DViewMode.WireFrame Then Return

        Dim flatSurface = mode = BxChart3DViewMode.Flat

        ' A grid needs at least two rows and two columns to produce any cells.
        For row = 0 To data.GetLength(0) - 2
            For column = 0 To data.GetLength(1) - 2
                Dim first = CreateVertex(data, row, column, flatSurface)
                Dim second = CreateVertex(data, row, column + 1, flatSurface)
                Dim third = CreateVertex(data, row + 1, column, flatSurface)
                Dim fourth = CreateVertex(data, row + 1, column + 1, flatSurface)
                ' Corners are passed in perimeter order, (r,c), (r,c+1), (r+1,c+1), (r+1,c),
                ' so the polygon does not self-cross and the lighting normal faces up.
                AppendFacet(facets, first, second, fourth, third, mode, isOriginal)
            Next column
        Next row

    End Sub

    Private Sub AppendFacet(facets As List(Of SurfaceFacet),
                            first As Vertex3,
                            second As Vertex3,
                            third As Vertex3,
                            fourth As Vertex3,
                            mode As BxChart3DViewMode,
                            isOriginal As Boolean)

        Dim firstPoint = Project(first)
        Dim secondPoint = Project(second)
        Dim thirdPoint = Project(third)
        Dim fourthPoint = Project(fourth)
        ' Cell colour comes from the mean of its four raw values.
        Dim normalizedLevel = NormalizeValue((first.Value + second.Value + third.Value + fourth.Value) / 4.0R)
        ' Contour mode snaps the level to tenths, for example 0.47 to 0.5, which produces
        ' discrete colour bands.
        If mode = BxChart3DViewMode.Contour Then normalizedLevel = Math.Round(normalizedLevel * 10.0R) / 10.0R
        Dim facetAlpha = If(mode = BxChart3DViewMode.Transparent, 115, 255)

        Dim strokeColor = Color.Transparent
        Dim strokeWidth = 0.0F
        ' Contour cells get no outline. Their contour lines are added separately.
        If mode = BxChart3DViewMode.Standard OrElse mode = BxChart3DViewMode.Transparent OrElse mode = BxChart3DViewMode.Flat Then
            strokeColor = Color.FromArgb(If(mode = BxChart3DViewMode.Transparent, 115, 205),
                                         If(isOriginal, 15, 25),
                                         If(isOriginal, 45, 25),
                                         If(isOriginal, 115, 25))
            strokeWidth = 0.8F
        End If

        ' Only three corners set the normal, so a non-planar cell is shaded by its first
        ' triangle.
        Dim light = CalculateLight(first, second, fourth)
        Dim fillColor = ShadeColor(PaletteColor(normalizedLevel), light, facetAlpha)

        facets.Add(New SurfaceFacet(
            {firstPoint.Point, secondPoint.Point, thirdPoint.Point, fourthPoint.Point},
            (firstPoint.Depth + secondPoint.Depth + thirdPoint.Depth + fourthPoint.Depth) / 4.0R,
            fillColor,
            strokeColor,
            strokeWidth))

    End Sub

    Private Sub AppendSurfaceLines(facets As List(Of SurfaceFacet),
                                   data As Double(,),
                                   mode As BxChart3DViewMode,
                                   isOriginal As Boolean)

        If data Is Nothing OrElse mode = BxChart3DViewMode.Off Then Return

        If mode = BxChart3DViewMode.WireFrame Then
            For row = 0 To data.GetLength(0) - 1
                For column = 0 To data.GetLength(1) - 2
                    AppendGridSegment(
                        facets,
                        CreateVertex(data, row, column, flat:=False),
                        CreateVertex(data, row, column + 1, flat:=False),
                        isOriginal)
                Next column
            Next row

            For column = 0 To data.GetLength(1) - 1
                For row = 0 To data.GetLength(0) - 2
                    AppendGridSegment(
                        facets,
                        CreateVertex(data, row, column, flat:=False),
                        CreateVertex(data, row + 1, column, flat:=False),
                        isOriginal)
                Next row
            Next column
        ElseIf mode = BxChart3DViewMode.Contour Then
            ' Flat mode also gets contour lines, laid on the floor.
            AppendContours(facets, data, flat:=False, isOriginal:=isOriginal)
        ElseIf mode = BxChart3DViewMode.Flat Then
            AppendContours(facets, data, flat:=True, isOriginal:=isOriginal)
        End If

    End Sub

    Private Sub AppendGridSegment(facets As List(Of SurfaceFacet),
                                  first As Vertex3,
                                  second As Vertex3,
                                  isOriginal As Boolean)

        Dim firstPoint = Project(first)
        Dim secondPoint = Project(second)
        Dim strokeColor = ShadeColor(PaletteColor(NormalizeValue((first.Value + second.Value) / 2.0R)),
                                     If(isOriginal, 0.8R, 0.65R), 210)

        facets.Add(New SurfaceFacet(
            {firstPoint.Point, secondPoint.Point},
            (firstPoint.Depth + secondPoint.Depth) / 2.0R - 0.000001R,
            Color.Transparent, strokeColor, 1.35F))

    End Sub

    Private Sub AppendContours(facets As List(Of SurfaceFacet),
                               data As Double(,),
                               flat As Boolean,
                               isOriginal As Boolean)

        Dim lineColor = If(isOriginal, Color.FromArgb(205, 15, 45, 120), Color.FromArgb(190, 25, 25, 25))

        ' Nine levels at 10% to 90% of the range. Example: range 0 to 260 gives 26, 52, … 234.
        For level = 1 To 9
            Dim normalizedLevel = level / 10.0R
            Dim value = mMinimumValue + normalizedLevel * (mMaximumValue - mMinimumValue)

            For row = 0 To data.GetLength(0) - 2
                For column = 0 To data.GetLength(1) - 2
                    Dim first = CreateVertex(data, row, column, flat)
                    Dim second = CreateVertex(data, row, column + 1, flat)
                    ' Perimeter order makes the four checks below walk consecutive cell edges.
                    Dim third = CreateVertex(data, row + 1, column + 1, flat)
                    Dim fourth = CreateVertex(data, row + 1, column, flat)
                    Dim intersections As New List(Of Vertex3)(4)

                    AddIntersection(intersections, first, second, value, normalizedLevel, flat)
                    AddIntersection(intersections, second, third, value, normalizedLevel, flat)
                    AddIntersection(intersections, third, fourth, value, normalizedLevel, flat)
                    AddIntersection(intersections, fourth, first, value, normalizedLevel, flat)

                    If intersections.Count < 2 Then Continue For

                    AppendLine(facets, intersections(0), intersections(1), lineColor, 1.15F)
                    ' Four crossings mean a saddle cell. The crossings are paired in edge
                    ' order, 0 with 1 and 2 with 3.
                    If intersections.Count = 4 Then
                        AppendLine(facets, intersections(2), intersections(3), lineColor, 1.15F)
                    End If
                Next column
            Next row
        Next level

    End Sub

    Private Sub AppendLine(facets As List(Of SurfaceFacet),
                           first As Vertex3,
                           second As Vertex3,
                           lineColor As Color,
                           lineWidth As Single)

        Dim firstPoint = Project(first)
        Dim secondPoint = Project(second)

        facets.Add(New SurfaceFacet(
            {firstPoint.Point, secondPoint.Point},
            (firstPoint.Depth + secondPoint.Depth) / 2.0R - 0.000001R,
            Color.Transparent, lineColor, lineWidth))

    End Sub

    Private Shared Sub AddIntersection(intersections As List(Of Vertex3),
                                       first As Vertex3,
                                       second As Vertex3,
                                       level As Double,
                                       normalizedLevel As Double,
                                       flat As Boolean)

        ' The half-open test counts a corner lying exactly on the level on one side only. This
        ' keeps each cell at 0, 2 or 4 crossings and guarantees the two values differ, so the
        ' division below is never by zero. NaN values fail both comparisons and add nothing.
        If Not ((first.Value <= level AndAlso level < second.Value) _
             OrElse (second.Value <= level AndAlso level < first.Value)) Then Return

        ' Example: values 20 and 60 with level 26 give factor 0.15, so the crossing sits 15%
        ' of the way along the edge.
        Dim factor = (level - first.Value) / (second.Value - first.Value)
        intersections.Add(
            New Vertex3(
                first.X + (second.X - first.X) * factor,
                If(flat, BaseHeight, BaseHeight + normalizedLevel * 0.9R),
                first.Z + (second.Z - first.Z) * factor,
                level))

    End Sub

    Private Sub DrawAxes(canvas As Graphics)

        Dim origin = New Vertex3(-0.5R, BaseHeight, -0.5R, mMinimumValue)
        Dim xAxisEnd = New Vertex3(0.5R, BaseHeight, -0.5R, mMinimumValue)
        Dim depthAxisEnd = New Vertex3(-0.5R, BaseHeight, 0.5R, mMinimumValue)
        Dim valueAxisEnd = New Vertex3(-0.5R, TopHeight, -0.5R, mMaximumValue)

        Using axisPen As New Pen(Color.FromArgb(210, 45, 45, 55), 1.25F)
            canvas.DrawLine(axisPen, Project(origin).Point, Project(xAxisEnd).Point)
            canvas.DrawLine(axisPen, Project(origin).Point, Project(depthAxisEnd).Point)
            canvas.DrawLine(axisPen, Project(origin).Point, Project(valueAxisEnd).Point)
            DrawHorizontalTicks(canvas, axisPen, depthAxis:=False)
            DrawHorizontalTicks(canvas, axisPen, depthAxis:=True)
            DrawValueTicks(canvas, axisPen)
        End Using

        Using textBrush As New SolidBrush(Color.FromArgb(225, 30, 30, 40))
            If mXAxisTitle.Length > 0 Then
                Dim xTitleCenter = Project(New Vertex3(0.0R, BaseHeight, -0.5R, 0.0R)).Point
                DrawCenteredString(canvas,
                                   mXAxisTitle,
                                   Font,
                                   textBrush,
                                   New PointF(xTitleCenter.X, xTitleCenter.Y + 27.0F))
            End If

            If mDepthAxisTitle.Length > 0 Then
                Dim depthTitleCenter = Project(New Vertex3(-0.5R, BaseHeight, 0.0R, 0.0R)).Point
                DrawCenteredString(canvas,
                                   mDepthAxisTitle,
                                   Font,
                                   textBrush,
                                   New PointF(depthTitleCenter.X - 24.0F, depthTitleCenter.Y + 8.0F))
            End If
        End Using

    End Sub

    Private Sub DrawHorizontalTicks(canvas As Graphics,
                                    axisPen As Pen,
                                    depthAxis As Boolean)

        Dim labels = If(depthAxis, mDepthAxisLabels, mXAxisLabels)
        If labels.Length = 0 Then Return

        ' Qualified because the local tickStep hides the shared function of the same name,
        ' since VB names ignore case.
        Dim tickStep = BxSurfacePlotControl.TickStep(labels.Length, 8)
        Using labelBrush As New SolidBrush(Color.FromArgb(220, 35, 35, 45))
            For index = 0 To labels.Length - 1 Step tickStep
                DrawHorizontalTick(canvas, axisPen, labelBrush, labels(index), index, labels.Length, depthAxis)
            Next index

            ' This always labels the last index when the step skips it. Example: 20 labels
            ' with step 3 label 0, 3, … 18, and then 19.
            If (labels.Length - 1) Mod tickStep <> 0 Then
                DrawHorizontalTick(canvas, axisPen, labelBrush, labels(labels.Length - 1), labels.Length - 1, labels.Length, depthAxis)
            End If
        End Using

    End Sub

    Private Sub DrawHorizontalTick(canvas As Graphics,
                                   axisPen As Pen,
                                   labelBrush As Brush,
                                   label As String,
                                   index As Integer,
                                   count As Integer,
                                   depthAxis As Boolean)

        Dim axisValue = AxisPosition(index, count)
        Dim tickOrigin As Vertex3
        Dim tickEnd As Vertex3
        If depthAxis Then
            tickOrigin = New Vertex3(-0.5R, BaseHeight, axisValue, 0.0R)
            tickEnd = New Vertex3(-0.53R, BaseHeight, axisValue, 0.0R)
        Else
            tickOrigin = New Vertex3(axisValue, BaseHeight, -0.5R, 0.0R)
            tickEnd = New Vertex3(axisValue, BaseHeight - 0.025R, -0.5R, 0.0R)
        End If

        Dim startPoint = Project(tickOrigin).Point
        Dim endPoint = Project(tickEnd).Point
        canvas.DrawLine(axisPen, startPoint, endPoint)
        Dim labelOffset = If(depthAxis, New PointF(-7.0F, 2.0F), New PointF(0.0F, 9.0F))
        DrawCenteredString(canvas, label, Font, labelBrush, New PointF(endPoint.X + labelOffset.X, endPoint.Y + labelOffset.Y))

    End Sub

    Private Sub DrawValueTicks(canvas As Graphics,
                               axisPen As Pen)

        Using labelBrush As New SolidBrush(Color.FromArgb(220, 35, 35, 45))
            For index = 0 To 4
                Dim normalizedLevel = index / 4.0R
                Dim value = mMinimumValue + normalizedLevel * (mMaximumValue - mMinimumValue)
                Dim tickOrigin = New Vertex3(-0.5R, BaseHeight + normalizedLevel * 0.9R, -0.5R, value)
                Dim tickEnd = New Vertex3(-0.54R, tickOrigin.Y, -0.5R, value)
                Dim startPoint = Project(tickOrigin).Point
                Dim endPoint = Project(tickEnd).Point
                canvas.DrawLine(axisPen, startPoint, endPoint)

                Dim label = FormatValue(value)
                Dim labelSize = canvas.MeasureString(label, Font)
                canvas.DrawString(label, Font, labelBrush, endPoint.X - labelSize.Width - 3.0F, endPoint.Y - labelSize.Height / 2.0F)
            Next index
        End Using

    End Sub

    Private Shared Sub DrawCenteredString(canvas As Graphics,
                                          caption As String,
                                          textFont As Font,
                                          brush As Brush,
                                          center As PointF)

        Dim textSize = canvas.MeasureString(caption, textFont)
        canvas.DrawString(caption, textFont, brush, center.X - textSize.Width / 2.0F, center.Y - textSize.Height / 2.0F)

    End Sub

    Private Sub BuildHitPoints()

        mHitPoints.Clear()
        ' Flat views place hit points on the floor so they match what is drawn. Other modes
        ' use surface heights.
        If mActualData IsNot Nothing AndAlso mCurrentValuesViewMode <> BxChart3DViewMode.Off Then
            AppendHitPoints(mActualData, mCurrentValuesViewMode = BxChart3DViewMode.Flat, False)
        End If

        If mOriginalData IsNot Nothing AndAlso mOriginalValuesViewMode <> BxChart3DViewMode.Off Then
            AppendHitPoints(mOriginalData, mOriginalValuesViewMode = BxChart3DViewMode.Flat, True)
        End If

    End Sub

    Private Sub AppendHitPoints(data As Double(,),
                                flat As Boolean,
                                isOriginal As Boolean)

        For row = 0 To data.GetLength(0) - 1
            For column = 0 To data.GetLength(1) - 1
                Dim screenPoint = Project(CreateVertex(data, row, column, flat)).Point
                Dim xLabel = LabelAt(mXAxisLabels, column)
                Dim yLabel = LabelAt(mDepthAxisLabels, row)
                Dim hitText = If(isOriginal, "Original", "Current") & ": " & FormatValue(data(row, column))
                If xLabel.Length > 0 Then hitText &= Environment.NewLine & "X: " & xLabel
                If yLabel.Length > 0 Then hitText &= Environment.NewLine & "Y: " & yLabel

                ' The key is unique per grid, row and column. The tooltip is only re-shown
                ' when it changes, not on every mouse move.
                mHitPoints.Add(New SurfaceHitPoint(screenPoint, hitText, isOriginal.ToString() & ":" & row.ToString() & ":" & column.ToString()))
            Next column
        Next row

    End Sub

    Private Shared Function LabelAt(labels As String(), index As Integer) As String
        If labels.Length = 0 Then Return String.Empty

        ' Labels shorter than the grid repeat their last entry. Null entries become empty.
        Return If(labels(Math.Min(index, labels.Length - 1)), String.Empty)

    End Function

    Private Sub ShowValueToolTip(mouseLocation As Point)

        Dim nearestHit As SurfaceHitPoint = Nothing
        ' Hover radius is 12 pixels, compared squared to avoid a square root. On a tie the
        ' first point found wins.
        Dim nearestDistance = 12.0R * 12.0R
        For Each item In mHitPoints
            Dim deltaX As Double = item.Point.X - mouseLocation.X
            Dim deltaY As Double = item.Point.Y - mouseLocation.Y
            Dim distance = deltaX * deltaX + deltaY * deltaY
            If distance >= nearestDistance Then Continue For

            nearestDistance = distance
            nearestHit = item
        Next item

        If nearestHit Is Nothing Then
            mToolTip.Hide(Me)
            mToolTipKey = String.Empty
            Return
        End If

        If mToolTipKey <> nearestHit.Key Then
            mToolTipKey = nearestHit.Key
            mToolTip.Show(nearestHit.Text, Me, mouseLocation.X + 14, mouseLocation.Y + 14, 5000)
        End If

    End Sub

    Protected Overrides Sub OnMouseDown(e As System.Windows.Forms.MouseEventArgs)

        MyBase.OnMouseDown(e)
        Focus()
        ' Focus is taken for every button and mode. Dragging starts only with the left button
        ' outside hover mode.
        If e.Button <> MouseButtons.Left OrElse mCursorMode = 0 Then Return

        mDragging = True
        mLastMousePosition = e.Location
        ' Capture keeps drag moves and the final mouse-up arriving even when the pointer
        ' leaves the control.
        Capture = True

    End Sub

    Protected Overrides Sub OnMouseMove(e As System.Windows.Forms.MouseEventArgs)

        MyBase.OnMouseMove(e)

        If mDragging Then
            Dim deltaX = e.X - mLastMousePosition.X
            Dim deltaY = e.Y - mLastMousePosition.Y

            Select Case mCursorMode
                Case 1
                    ' Rotation is 0.65 degrees per pixel.
                    mYaw += deltaX * 0.65R
                    ' Mod keeps the sign, so yaw stays within -360 to 360.
                    If Math.Abs(mYaw) >= 360.0R Then mYaw = mYaw Mod 360.0R
                    ' Pitch is limited to -85 to 15 degrees so the view never tips past
                    ' vertical.
                    mPitch = Math.Max(-85.0R, Math.Min(15.0R, mPitch - deltaY * 0.65R))
                Case 2
                    ' Exponential zoom: dragging 100 pixels up multiplies zoom by about 3.3,
                    ' clamped to 0.35 to 4.
                    mZoom = Math.Max(0.35R, Math.Min(4.0R, mZoom * Math.Exp(-deltaY * 0.012R)))
                Case 3
                    mPan = New PointF(mPan.X + deltaX, mPan.Y + deltaY)
            End Select

            mLastMousePosition = e.Location
            Invalidate()
            Return
        End If

        If mCursorMode = 0 Then ShowValueToolTip(e.Location)

    End Sub

    Protected Overrides Sub OnMouseUp(e As System.Windows.Forms.MouseEventArgs)

        MyBase.OnMouseUp(e)
        ' Only the left button ends a drag, matching OnMouseDown.
        If e.Button <> MouseButtons.Left Then Return

        mDragging = False
        Capture = False
        Invalidate()

    End Sub

    Protected Overrides Sub OnMouseWheel(e As System.Windows.Forms.MouseEventArgs)

        MyBase.OnMouseWheel(e)
        If mCursorMode <> 2 Then Return

        ' Each 120-unit wheel notch scales zoom by 1.12.
        mZoom = Math.Max(0.35R, Math.Min(4.0R, mZoom * 1.12R ^ (e.Delta / 120.0R)))
        Invalidate()

    End Sub

    Protected Overrides Sub OnDoubleClick(e As EventArgs)

        MyBase.OnDoubleClick(e)
        If mCursorMode = 0 Then Return

        ' These must match the field initialisers so a double-click restores the opening view.
        mYaw = -45.0R
        mPitch = -28.0R
        mZoom = 1.0R
        mPan = PointF.Empty
        Invalidate()

    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)

        MyBase.OnMouseLeave(e)
        mToolTip.Hide(Me)
        mToolTipKey = String.Empty

    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)

        ' The tooltip is owned here, so it is disposed with the control.
        If disposing Then mToolTip.Dispose()
        MyBase.Dispose(disposing)

    End Sub

    ''' <summary>
    ''' The column maps to X and the row to Z. Flat puts every point on the floor.
    ''' </summary>
    Private Function CreateVertex(data As Double(,),
                                  row As Integer,
                                  column As Integer,
                                  flat As Boolean) As Vertex3

        Dim value = data(row, column)

        Return New Vertex3(
            AxisPosition(column, data.GetLength(1)),
            If(flat, BaseHeight, BaseHeight + NormalizeValue(value) * 0.9R),
            AxisPosition(row, data.GetLength(0)),
            value)

    End Function

    ''' <summary>
    ''' The fit uses the eight corners of the fixed plot box rather than the data, so the
    ''' surface does not shift or rescale when the data change. Only rotation, client size, zoom
    ''' and pan move it.
    ''' </summary>
    Private Sub ConfigureProjection()

        Dim yawAngle = mYaw * Math.PI / 180.0R
        Dim pitchAngle = mPitch * Math.PI / 180.0R
        mYawCosine = Math.Cos(yawAngle)
        mYawSine = Math.Sin(yawAngle)
        mPitchCosine = Math.Cos(pitchAngle)
        mPitchSine = Math.Sin(pitchAngle)

        Dim minimumX = [Double].PositiveInfinity
        Dim maximumX = [Double].NegativeInfinity
        Dim minimumY = [Double].PositiveInfinity
        Dim maximumY = [Double].NegativeInfinity

        For Each x In {-0.5R, 0.5R}
            For Each y In {BaseHeight, TopHeight}
                For Each z In {-0.5R, 0.5R}
                    Dim transformedX As Double
                    Dim transformedY As Double
                    Dim depth As Double
                    TransformVertex(New Vertex3(x, y, z, 0.0R), transformedX, transformedY, depth)
                    minimumX = Math.Min(minimumX, transformedX)
                    maximumX = Math.Max(maximumX, transformedX)
                    minimumY = Math.Min(minimumY, transformedY)
                    maximumY = Math.Max(maximumY, transformedY)
                Next z
            Next y
        Next x

        ' The margins, in pixels, leave room for value labels on the left and axis titles
        ' below.
        Dim leftMargin As Double = 90.0R
        Dim rightMargin As Double = 35.0R
        Dim topMargin As Double = 30.0R
        Dim bottomMargin As Double = 70.0R
        Dim plotWidth = Math.Max(40.0R, ClientSize.Width - leftMargin - rightMargin)
        Dim plotHeight = Math.Max(40.0R, ClientSize.Height - topMargin - bottomMargin)
        ' At least 20 pixels per unit before zoom, so a very small control still draws
        ' something.
        mProjectionScale = Math.Max(20.0R, Math.Min(plotWidth / (maximumX - minimumX), plotHeight / (maximumY - minimumY))) * mZoom
        mProjectionCenter = New PointF(
            CSng(leftMargin + plotWidth / 2.0R - (minimumX + maximumX) / 2.0R * mProjectionScale + mPan.X),
            CSng(topMargin + plotHeight / 2.0R - (minimumY + maximumY) / 2.0R * mProjectionScale + mPan.Y))

    End Sub

    Private Function Project(vertex As Vertex3) As ProjectedVertex

        Dim transformedX As Double
        Dim transformedY As Double
        Dim depth As Double
        TransformVertex(vertex, transformedX, transformedY, depth)

        Return New ProjectedVertex(
            New PointF(
                CSng(mProjectionCenter.X + transformedX * mProjectionScale),
                CSng(mProjectionCenter.Y + transformedY * mProjectionScale)),
            depth)

    End Function

    Private Sub TransformVertex(vertex As Vertex3,
                                ByRef transformedX As Double,
                                ByRef transformedY As Double,
                                ByRef depth As Double)

        ' Yaw rotates about the vertical Y axis, then pitch tilts about X. Depth grows away
        ' from the viewer.
        Dim xYaw = mYawCosine * vertex.X - mYawSine * vertex.Z
        Dim zYaw = mYawSine * vertex.X + mYawCosine * vertex.Z
        Dim yPitch = mPitchCosine * vertex.Y - mPitchSine * zYaw
        depth = mPitchSine * vertex.Y + mPitchCosine * zYaw

        ' The camera sits 3 units away. Cube corners are at most about 0.84 from the centre,
        ' so the factor stays within roughly 0.78 to 1.39, and 3 + depth never nears zero.
        Dim perspective = 3.0R / (3.0R + depth)
        transformedX = xYaw * perspective
        ' Negated because screen Y grows downward.
        transformedY = -yPitch * perspective

    End Sub

    Private Function NormalizeValue(value As Double) As Double

        Dim range = mMaximumValue - mMinimumValue
        ' With an empty or inverted range every value maps to mid height.
        If range <= 0.0R Then Return 0.5R

        Return Math.Max(0.0R, Math.Min(1.0R, (value - mMinimumValue) / range))

    End Function

    Private Shared Function CalculateLight(first As Vertex3,
                                           second As Vertex3,
                                           third As Vertex3) As Double

        Dim edgeAX = second.X - first.X
        Dim edgeAY = second.Y - first.Y
        Dim edgeAZ = second.Z - first.Z
        Dim edgeBX = third.X - first.X
        Dim edgeBY = third.Y - first.Y
        Dim edgeBZ = third.Z - first.Z

        Dim normalX = edgeBY * edgeAZ - edgeBZ * edgeAY
        Dim normalY = edgeBZ * edgeAX - edgeBX * edgeAZ
        Dim normalZ = edgeBX * edgeAY - edgeBY * edgeAX
        Dim normalLength = Math.Sqrt(normalX * normalX + normalY * normalY + normalZ * normalZ)
        ' A degenerate triangle has no normal and gets a fixed brightness.
        If normalLength <= 0.0R Then Return 0.8R

        ' The normal is B×A, which points up (+Y) for the corner order AppendFacet passes, so
        ' a level cell gets 0.62 + 0.38 × 0.82 ≈ 0.93 brightness. Swapping the edges flips the
        ' normal and drops flat cells to 0.62. BaseHeight doubles as the light's Z component,
        ' so changing it also changes shading.
        Dim upwardLight = (normalX * -0.35R + normalY * 0.82R + normalZ * BaseHeight) / normalLength
        Return 0.62R + 0.38R * Math.Max(0.0R, upwardLight)

    End Function

    Private Shared Function PaletteColor(amount As Double) As Color

        ' Six colours give five segments. Example: amount 0.5 scales to 2.5, halfway between
        ' Green and Yellow.
        Dim scaledAmount = Math.Max(0.0R, Math.Min(1.0R, amount)) * (PaletteColors.Length - 1)
        Dim index = CInt(Math.Floor(scaledAmount))
        ' The top end returns the last colour directly, since index + 1 would be past the
        ' array.
        If index >= PaletteColors.Length - 1 Then Return PaletteColors(PaletteColors.Length - 1)

        Dim localAmount = scaledAmount - index
        Dim first = PaletteColors(index)
        Dim second = PaletteColors(index + 1)

        ' Widening to Integer lets the channel difference go negative.
        Return Color.FromArgb(
            first.R + CInt((CInt(second.R) - CInt(first.R)) * localAmount),
            first.G + CInt((CInt(second.G) - CInt(first.G)) * localAmount),
            first.B + CInt((CInt(second.B) - CInt(first.B)) * localAmount))

    End Function

    Private Shared Function ShadeColor(value As Color,
                                       shade As Double,
                                       alpha As Integer) As Color

        ' Shade can exceed 1, so channels are clamped to 0 to 255.
        Return Color.FromArgb(
            Math.Max(0, Math.Min(255, alpha)),
            Math.Max(0, Math.Min(255, CInt(value.R * shade))),
            Math.Max(0, Math.Min(255, CInt(value.G * shade))),
            Math.Max(0, Math.Min(255, CInt(value.B * shade))))

    End Function

    Private Function GetColumnCount() As Integer

        If mActualData IsNot Nothing Then Return mActualData.GetLength(1)
        If mOriginalData IsNot Nothing Then Return mOriginalData.GetLength(1)
        ' With no data a 2 by 2 layout is assumed, so the floor grid still draws.
        Return 2

    End Function

    Private Function GetRowCount() As Integer

        If mActualData IsNot Nothing Then Return mActualData.GetLength(0)
        If mOriginalData IsNot Nothing Then Return mOriginalData.GetLength(0)
        Return 2

    End Function

    Private Shared Function AxisPosition(index As Integer,
                                         count As Integer) As Double

        If count <= 1 Then Return 0.0R
        ' Example: count 5 gives -0.5, -0.25, 0, 0.25, 0.5.
        Return index / CDbl(count - 1) - 0.5R

    End Function

    Private Shared Function TickStep(count As Integer,
                                     maximumTickCount As Integer) As Integer

        If count <= maximumTickCount Then Return 1
        ' Example: 30 labels with at most 8 ticks gives a step of ceil(29 / 7) = 5.
        ' maximumTickCount must be at least 2.
        Return Math.Max(1, CInt(Math.Ceiling(CDbl(count - 1) / CDbl(maximumTickCount - 1))))

    End Function

    Private Shared Function FormatValue(value As Double) As String

        ' Formatting uses the current culture. Values of 1e9 and above switch to scientific
        ' notation, and values within 1e-6 of a whole number drop their decimals.
        If Math.Abs(value) >= 1000000000.0R Then Return value.ToString("0.###E+0")
        If Math.Abs(value - Math.Round(value)) < 0.000001R Then Return value.ToString("0")
        Return value.ToString("0.###")

    End Function

End Class
