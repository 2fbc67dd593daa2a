Imports System.Collections.ObjectModel

Namespace Bridalio.Progstudio

  ''' <summary>
  ''' Tokens cannot be added or removed, but each token's Text can be rewritten.
  ''' </summary>
  Public Class ImportTokenCollection
    Inherits ReadOnlyCollection(Of ImportToken)

#Region "Constructor"
    Public Sub New(ByVal tokens As ImportToken())
      MyBase.New(tokens)
    End Sub
#End Region

  End Class

  ''' <summary>
  ''' Line counts from 1. Column is the 0-based position of the token's first character. A NewLine
  ''' token uses the line length as its column.
  ''' </summary>
  Public Class ImportToken

    Private _Line As Integer
    Private _Column As Integer
    Private _Text As String
    Private _Type As TokenType

    Public ReadOnly Property Type As TokenType
      Get
        Return _Type
      End Get
    End Property

    Public ReadOnly Property Line As Integer
      Get
        Return _Line
      End Get
    End Property

    Public ReadOnly Property Column As Integer
      Get
        Return _Column
      End Get
    End Property

    Public Property Text As String
      Get
        Return _Text
      End Get
      Set(ByVal Value As String)
        _Text = Value
      End Set
    End Property

    Public Sub New(ByVal line As Integer, ByVal column As Integer, ByVal type As TokenType, ByVal text As String)
      _Line = line
      _Column = column
      _Type = type
      _Text = text
    End Sub
  End Class

End Namespace
