Imports System.IO
Imports Bridalio.Shared.Text
''' <summary>
''' A location in a file, token or something like that. Two values are preserved. The path
''' of a file, which can be empty if it is an virtiual place (e.g. internal, special or integrated 
''' file or something in RAM only) and you can note also the current position in the file.
''' </summary>
''' <remarks></remarks>
Public Class Location
    Private _position As Integer
    Private _lineNr As Integer
    Private _columnNr As Integer
    Private _originalFilePath As String = String.Empty
    Private _originalLineNumber As Integer
    Private _originalColumnNumber As Integer
    ''' <summary>
    ''' The name of the resource creating this location (the file or the script or something alse)
    ''' </summary>
    ''' <remarks></remarks>
    Private _path As String

    Public ReadOnly Property OriginalFilePath As String
        Get
            Return _originalFilePath
        End Get
    End Property

    Public ReadOnly Property OriginalLineNumber As Integer
        Get
            Return _originalLineNumber
        End Get
    End Property

    Public ReadOnly Property OriginalColumnNumber As Integer
        Get
            Return _originalColumnNumber
        End Get
    End Property

    ''' <summary>
    ''' Nothing is range-checked, so negative or oversized numbers are kept as given.
    ''' </summary>
    Public Sub New(ByVal thePath As String, ByVal position As Integer, ByVal lineNr As Integer, ByVal columnNr As Integer, ByVal theOriginalPath As String, ByVal theOriginalLineNumber As Integer, ByVal theOriginalColumnNumber As Integer)
        InitializeOtherValues(thePath, position, lineNr, columnNr, theOriginalPath, theOriginalLineNumber, theOriginalColumnNumber)
    End Sub

    ''' <summary>
    ''' All seven values are copied, so the copy always equals its source. A Nothing source
    ''' throws a NullReferenceException.
    ''' </summary>
    Public Sub New(ByVal location As Location)
        InitializeOtherValues(location.Path, location.Position, location.LineNr, location.ColumnNr, location.OriginalFilePath, location.OriginalLineNumber, location.OriginalColumnNumber)
    End Sub

    ''' <summary>
    ''' Fields are set only here, and both constructors come through here, so a Location never
    ''' changes after construction.
    ''' </summary>
    Private Sub InitializeOtherValues(ByVal path As String, ByVal position As Integer, ByVal lineNr As Integer, ByVal columnNr As Integer, ByVal originalPath As String, ByVal originalLineNumber As Integer, ByVal originalColumnNumber As Integer)
        _position = position
        _lineNr = lineNr
        _columnNr = columnNr
        _path = path
        _originalFilePath = originalPath
        _originalLineNumber = originalLineNumber
        _originalColumnNumber = originalColumnNumber
    End Sub

    Public Function Clone() As Location
        Return New Location(Me)
    End Function

    Public Overrides Function ToString() As String
        ' Line and column are stored from zero and shown from one. Position 12, LineNr 0,
        ' ColumnNr 4 gives "[12][1;5]"; Path is left out.
        Return "[" & Position & "][" & LineNr + 1 & ";" & ColumnNr + 1 & "]"
    End Function

    Public ReadOnly Property Path() As String
        Get
            Return _path
        End Get
    End Property

    Public ReadOnly Property Position() As Integer
        Get
            Return _position
        End Get
    End Property

    Public ReadOnly Property LineNr() As Integer
        Get
            Return _lineNr
        End Get
    End Property

    Public ReadOnly Property ColumnNr() As Integer
        Get
            Return _columnNr
        End Get
    End Property

    ''' <summary>
    ''' This takes the original path, line and column but the current Position, so the result
    ''' combines both sets of coordinates.
    ''' </summary>
    Public Function ToExactRawPosition() As BxRawExactTextPosition
        Return New BxRawExactTextPosition(OriginalFilePath, Position, OriginalLineNumber, OriginalColumnNumber)
    End Function
End Class
