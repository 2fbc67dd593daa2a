Imports System.ComponentModel
Imports System.Drawing

''' <summary>
''' One column of a FastGrid: its header text and image and its width. The grid places it and
''' keeps Bounds (X, Y, Width, Height) in unscrolled grid coordinates.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class FastColumn

    Private m_text As String = String.Empty
    Private m_width As Integer = 100
    Private m_imageIndex As Integer = -1
    Private m_bounds As Rectangle
    Private m_grid As FastGrid

    Public Sub New()
        m_bounds = New Rectangle(0, 0, m_width, 20)
    End Sub

    Public Sub New(ByVal text As String, ByVal width As Integer)
        Me.New()
        m_text = text
        Me.Width = width
    End Sub

    Public Property Name() As String = String.Empty

    Public Property Text() As String
        Get
            Return m_text
        End Get
        Set(ByVal value As String)
            m_text = If(value, String.Empty)
            Changed(False)
        End Set
    End Property

    Public Property Width() As Integer
        Get
            Return m_width
        End Get
        Set(ByVal value As Integer)
            value = Math.Max(0, value)
            If m_width <> value Then
                m_width = value
                m_bounds.Width = value
                Changed(True)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Index into the grid's ImageList shown in the header; -1 for none.
    ''' </summary>
    Public Property ImageIndex() As Integer
        Get
            Return m_imageIndex
        End Get
        Set(ByVal value As Integer)
            m_imageIndex = value
            Changed(False)
        End Set
    End Property

    ''' <summary>
    ''' A click on the header of a sortable column sorts the grid by it.
    ''' </summary>
    Public Property IsSortable() As Boolean = True

    Public Property Tag() As Object

    Public Property Bounds() As Rectangle
        Get
            Return m_bounds
        End Get
        Set(ByVal value As Rectangle)
            m_bounds = value
            Me.Width = value.Width
        End Set
    End Property

    Public Property X() As Integer
        Get
            Return m_bounds.X
        End Get
        Set(ByVal value As Integer)
            m_bounds.X = value
        End Set
    End Property

    Public Property Y() As Integer
        Get
            Return m_bounds.Y
        End Get
        Set(ByVal value As Integer)
            m_bounds.Y = value
        End Set
    End Property

    Public Property Height() As Integer
        Get
            Return m_bounds.Height
        End Get
        Set(ByVal value As Integer)
            m_bounds.Height = value
        End Set
    End Property

    ''' <summary>
    ''' The grid showing this column.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property Grid() As FastGrid
        Get
            Return m_grid
        End Get
    End Property

    Friend Sub SetGrid(ByVal grid As FastGrid)
        m_grid = grid
    End Sub

    Private Sub Changed(ByVal layout As Boolean)
        If m_grid Is Nothing Then Return
        If layout Then
            m_grid.ColumnsChanged()
        Else
            m_grid.RequestRepaint()
        End If
    End Sub

    Public Overrides Function ToString() As String
        Return m_text
    End Function
End Class
