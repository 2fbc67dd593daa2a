Imports System.Collections.ObjectModel

Namespace Bridalio.Progstudio

  ''' <summary>
  ''' Wraps the given array without copying it. A null array throws.
  ''' </summary>
  Public Class FilePathCollection
    Inherits ReadOnlyCollection(Of String)

#Region "Constructor"
    Public Sub New(ByVal pathList As String())
      MyBase.New(pathList)
    End Sub
#End Region

  End Class

  ''' <summary>
  ''' Converters process the files in the order they were added.
  ''' </summary>
  Public Class FileContentCollection
    Inherits Collection(Of FileContent)

#Region "Constructor"
    Public Sub New()
      MyBase.New()
    End Sub
#End Region

  End Class

End Namespace
