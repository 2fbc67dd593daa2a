Imports System.IO

''' <summary>
''' The input files of a link run, in the order they are given.
''' </summary>
Public Class BxFileList
    Inherits List(Of FileInfo)

    Public Sub New()
        MyBase.New()
    End Sub

End Class
