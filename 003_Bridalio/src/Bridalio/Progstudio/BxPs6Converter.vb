Imports System.ComponentModel

Namespace Bridalio.Progstudio

  Public Class BxPs6Converter

#Region "Fields"
    ''' <summary>
    ''' One instance of each converter serves every call, and the converters run in list order.
    ''' </summary>
    Private Shared _Converter As List(Of AbstractConverter)

    Private Class ConversionState
      Public InputPath As String
      Public OutputPath As String
      Public TempPath As String
      Public Files As FilePathCollection
      Public Label As String
    End Class
    Private _Convert As ConversionState
    Private _Files As FilePathCollection
    ' Eigenes Objekt des Backgroundworker erzeugen
    Private WithEvents BackgroundWorker1 As New BackgroundWorker
#End Region

#Region "Constructor"
    Shared Sub New()
      _Converter = New List(Of AbstractConverter)

      ' Define converter list
      _Converter.Add(New ImportTokenReplacer)
      _Converter.Add(New SpecialCharReplacer)

      ' TextCreater must run before DeepLabelNameChecking, which reads and rewrites the text that
      ' TextCreater builds from the tokens.
      _Converter.Add(New TextCreater)
      _Converter.Add(New DeepLabelNameChecking)
    End Sub
    Public Sub New()
    End Sub
#End Region

#Region "Convert PsXL Document"
    ''' <summary>
    ''' Writes to destFile without the generated header.
    ''' </summary>
    Public Shared Sub Convert(ByVal sourceFile As String, ByVal destFile As String)
      Dim _FileContents As New FileContent(sourceFile)
      Dim _FileCollection As New FileContentCollection
      _FileCollection.Add(_FileContents)

      For Each _Conv As AbstractConverter In _Converter
        _Conv.ConvertAllContents(_FileCollection)
      Next _Conv

      _FileContents.SaveToFile(destFile)
    End Sub

#End Region

#Region "Converte all PsXL Document of a Module"
    ''' <summary>
    ''' All files are converted together, so labels are checked against the variables of every file.
    ''' The caller saves the results.
    ''' </summary>
    Public Shared Function Convert(ByVal fileList As FilePathCollection) As FileContentCollection
      If fileList Is Nothing Then
        Throw New ArgumentNullException(NameOf(fileList))
      End If

      Dim _FileContents As New FileContentCollection
      For Each _Path As String In fileList
        _FileContents.Add(New FileContent(_Path))
      Next _Path

      For Each _Conv As AbstractConverter In _Converter
        _Conv.ConvertAllContents(_FileContents)
      Next _Conv

      Return _FileContents
    End Function
#End Region

  End Class

End Namespace
