' Minimal form of a hex data document (issue 14 completes it with its table and chart views).
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes

''' <summary>
''' One open document of the hex data control: its hex editor, the word length (BytesPerBlock) and
''' byte order it is shown with, and the view mode (hex, table, 2D or 3D chart). It sits in a tab
''' (DockPage) of the control's dock panel.
''' </summary>
Public Class BxHexDataDocument
    Inherits UserControl

    Private ReadOnly mHexEditor As New BxHexeditor With {.Dock = DockStyle.Fill}
    Private ReadOnly mDockPage As Control
    Private mBytesPerBlock As Integer = 1

    ''' <summary>Raised when the data changed so that the checksums are calculated again.</summary>
    Public Event UpdateChecksumEvent As EventHandler

    Public Sub New(dockPage As Control)
        mDockPage = dockPage
        Dock = DockStyle.Fill
        Controls.Add(mHexEditor)
        AddHandler mHexEditor.UndoRedoManager.UndoRedoStackChanged, Sub() RaiseEvent UpdateChecksumEvent(Me, EventArgs.Empty)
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

    ''' <summary>The bytes of one word; the editor shows words of this length.</summary>
    Public Property BytesPerBlock As Integer
        Get
            Return mBytesPerBlock
        End Get
        Set(value As Integer)
            mBytesPerBlock = Math.Max(1, value)
            mHexEditor.BytesPerWord = mBytesPerBlock
        End Set
    End Property

    Public Property Endian As BxByteOrder
        Get
            Return mHexEditor.ByteOrder
        End Get
        Set(value As BxByteOrder)
            mHexEditor.ByteOrder = value
        End Set
    End Property

    Public Property HexDataViewMode As BxTunerViewMode = BxTunerViewMode.HexEditor

    ''' <summary>The 2D chart view (SetOffsetAndLength, ZoomIn, ZoomOut); Nothing until the chart views exist.</summary>
    Public ReadOnly Property Chart2D As Object
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>The 3D chart view (SetOffset); Nothing until the chart views exist.</summary>
    Public ReadOnly Property Chart3D As Object
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>Whether the chart scales its height to the data.</summary>
    Public Property ChartAutoHeight As Boolean

    Public Sub AutoSizeHeight(enabled As Boolean)
        ChartAutoHeight = enabled
    End Sub

End Class
