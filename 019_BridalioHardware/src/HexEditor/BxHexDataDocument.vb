Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes

''' <summary>
''' One open document of the hex data control: its hex editor, the word length (BytesPerBlock) and
''' byte order it is shown with, and the view mode: the hex editor (also for the table mode), the
''' 2D chart of its words or the 3D chart of a map of its words. It sits in a tab (DockPage) of the
''' control's dock panel.
''' </summary>
Public Class BxHexDataDocument
    Inherits UserControl

    Private ReadOnly mHexEditor As New BxHexeditor With {.Dock = DockStyle.Fill}
    Private ReadOnly mChart2D As New BxHexChart2D With {.Dock = DockStyle.Fill, .Visible = False}
    Private ReadOnly mChart3D As New BxHexChart3D With {.Dock = DockStyle.Fill, .Visible = False}
    Private ReadOnly mDockPage As Control
    Private mBytesPerBlock As Integer = 1
    Private mViewMode As BxTunerViewMode = BxTunerViewMode.HexEditor
    Private mChartAutoHeight As Boolean

    ''' <summary>Raised when the data changed so that the checksums are calculated again.</summary>
    Public Event UpdateChecksumEvent As EventHandler

    Public Sub New(dockPage As Control)
        mDockPage = dockPage
        Dock = DockStyle.Fill
        Controls.Add(mHexEditor)
        Controls.Add(mChart2D)
        Controls.Add(mChart3D)
        mChart2D.Editor = mHexEditor
        mChart3D.Editor = mHexEditor
        AddHandler mHexEditor.UndoRedoManager.UndoRedoStackChanged, AddressOf DataChanged
    End Sub

    Private Sub DataChanged(sender As Object, e As EventArgs)
        If mChart2D.Visible Then mChart2D.RefreshData()
        If mChart3D.Visible Then mChart3D.RefreshData()
        RaiseEvent UpdateChecksumEvent(Me, EventArgs.Empty)
    End Sub

    Public ReadOnly Property HexEditor As BxHexeditor
        Get
            Return mHexEditor
        End Get
    End Property

    ''' <summary>The tab (a DockContent) the document is shown in.</summary>
    Public ReadOnly Property DockPage As Control
        Get
            Return mDockPage
        End Get
    End Property

    Public ReadOnly Property Title As String
        Get
            Return If(mDockPage Is Nothing, "", mDockPage.Text)
        End Get
    End Property

    ''' <summary>The bytes of one word; the editor and the charts show words of this length.</summary>
    Public Property BytesPerBlock As Integer
        Get
            Return mBytesPerBlock
        End Get
        Set(value As Integer)
            mBytesPerBlock = Math.Max(1, value)
            mHexEditor.BytesPerWord = mBytesPerBlock
            RefreshCharts()
        End Set
    End Property

    Public Property Endian As BxByteOrder
        Get
            Return mHexEditor.ByteOrder
        End Get
        Set(value As BxByteOrder)
            mHexEditor.ByteOrder = value
            RefreshCharts()
        End Set
    End Property

    ''' <summary>The view shown: the hex editor (HexEditor, Tabular), the 2D or the 3D chart.</summary>
    Public Property HexDataViewMode As BxTunerViewMode
        Get
            Return mViewMode
        End Get
        Set(value As BxTunerViewMode)
            mViewMode = value
            mChart2D.Visible = value = BxTunerViewMode.Chart2D
            mChart3D.Visible = value = BxTunerViewMode.Chart3D
            mHexEditor.Visible = Not (mChart2D.Visible OrElse mChart3D.Visible)
            RefreshCharts()
        End Set
    End Property

    ''' <summary>The 2D chart view (SetOffsetAndLength, ZoomIn, ZoomOut).</summary>
    Public ReadOnly Property Chart2D As BxHexChart2D
        Get
            Return mChart2D
        End Get
    End Property

    ''' <summary>The 3D chart view (SetOffset, SetDimensions, view modes).</summary>
    Public ReadOnly Property Chart3D As BxHexChart3D
        Get
            Return mChart3D
        End Get
    End Property

    ''' <summary>Whether the charts scale their height to the data shown (else to the word's whole range).</summary>
    Public Property ChartAutoHeight As Boolean
        Get
            Return mChartAutoHeight
        End Get
        Set(value As Boolean)
            mChartAutoHeight = value
            mChart2D.AutoHeight = value
            mChart3D.AutoHeight = value
        End Set
    End Property

    Public Sub AutoSizeHeight(enabled As Boolean)
        ChartAutoHeight = enabled
    End Sub

    Private Sub RefreshCharts()
        If mChart2D.Visible Then mChart2D.RefreshData()
        If mChart3D.Visible Then mChart3D.RefreshData()
    End Sub

End Class
