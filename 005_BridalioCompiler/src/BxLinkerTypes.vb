Imports Bridalio.Compiler.Omf51
Imports Bridalio.Compiler.Omf51.Nodes
Imports System.IO
Imports System.Collections.ObjectModel

''' <summary>
''' Maps each segment memory type to the segments placed in it.
''' </summary>
Public Class BxLinkSegmentTable
  Inherits Dictionary(Of Omf51SegmentMemoryType, IList(Of Omf51SegmentItem))
  ''' <summary>
  ''' Erzeugt ein Dictionary, das die Omf51SegmentMemoryType auf Listen von Omf51SegmentItem abbildet.
  ''' </summary>
  Public Sub New()
    ' Every memory type gets an empty list up front, so a lookup for any of these eleven types
    ' never throws KeyNotFoundException and callers can append directly.
    MyBase.New()
    MyBase.Add(Omf51SegmentMemoryType.BitGroup, New List(Of Omf51SegmentItem))
    MyBase.Add(Omf51SegmentMemoryType.BitPage, New List(Of Omf51SegmentItem))
    MyBase.Add(Omf51SegmentMemoryType.Code, New List(Of Omf51SegmentItem))
    MyBase.Add(Omf51SegmentMemoryType.Data, New List(Of Omf51SegmentItem))
    MyBase.Add(Omf51SegmentMemoryType.Ext_1, New List(Of Omf51SegmentItem))
    MyBase.Add(Omf51SegmentMemoryType.Ext_2, New List(Of Omf51SegmentItem))
    MyBase.Add(Omf51SegmentMemoryType.Ext_3, New List(Of Omf51SegmentItem))
    MyBase.Add(Omf51SegmentMemoryType.Ext_4, New List(Of Omf51SegmentItem))
    MyBase.Add(Omf51SegmentMemoryType.IData, New List(Of Omf51SegmentItem))
    MyBase.Add(Omf51SegmentMemoryType.Reg, New List(Of Omf51SegmentItem))
    MyBase.Add(Omf51SegmentMemoryType.XData, New List(Of Omf51SegmentItem))
  End Sub
End Class

Public Class BxOmf51ModuleList
  Inherits Collection(Of Omf51Module)
  Public Sub New()
    MyBase.New()
  End Sub
  Public Overloads Sub AddRange(ByVal range As IList(Of Omf51Module))
    For Each [module] As Omf51Module In range
      Add([module])
    Next
  End Sub
  Public Overloads Sub AddRange(ByVal objFile As FileInfo)
    ' The file's existence is checked first so a missing file is reported with its path, not as
    ' a reader failure.
    If objFile Is Nothing Then Throw New ArgumentNullException("objFile")
    If objFile.Exists = False Then Throw New FileNotFoundException("File not found", objFile.FullName)
    Dim omfFile As Omf51File = Omf51Reader.LoadOmf51(objFile.FullName)
    ' All modules of the file are appended in file order.
    Me.AddRange(omfFile.GetAllModules)
  End Sub
  ''' <summary>
  ''' Changing this collection from inside the action makes the enumerator throw
  ''' InvalidOperationException.
  ''' </summary>
  Public Overloads Sub ForEach(ByVal action As Action(Of Omf51Module))
    For Each [module] As Omf51Module In Me
      action([module])
    Next
  End Sub
End Class

Public Class BxLib51
  ''' <summary>
  ''' An existing file is deleted and checked again, so a new library never keeps old content and
  ''' a file that could not be removed is reported.
  ''' </summary>
  Public Shared Sub CreateNewLib(ByVal pathToLib As String)
    If String.IsNullOrEmpty(pathToLib) Then Throw New ArgumentNullException("pathToLib")
    If File.Exists(pathToLib) Then
      File.Delete(pathToLib)
      If File.Exists(pathToLib) Then Throw New IOException("Library file could not be deleted")
    End If
    Using fileWriter As New OMF51Writer(pathToLib)
      fileWriter.BeginOmf51Document()
      ' This writes an empty library: a header and a module name table with no entries.
      fileWriter.WriteLibraryHeaderRecord(0, 10L)
      fileWriter.WriteLibraryModuleNames(New String() {})
      fileWriter.EndOmf51Document()
    End Using
  End Sub
  ''' <summary>
  ''' All inputs are loaded and merged in memory before the library file is touched. A missing
  ''' object file or a library given as input throws while the file is still unchanged.
  ''' </summary>
  Public Shared Sub Add(ByVal destLibraryPath As String, ByVal srcObjectFilePath() As FileInfo)
    If destLibraryPath Is Nothing Then Throw New ArgumentNullException("destLibraryPath")
    If srcObjectFilePath Is Nothing Then Throw New ArgumentNullException("srcObjectFilePath")
    Dim libFileInfo As New FileInfo(destLibraryPath)
    If libFileInfo.Exists = False Then Throw New FileNotFoundException("Path to library not found.", destLibraryPath)
    If libFileInfo.IsReadOnly = True Then Throw New IOException("Library is read only")
    Dim omfDestLibrary As Omf51File = Omf51Reader.LoadOmf51(destLibraryPath)
    If omfDestLibrary.IsLibrary = False Then Throw New NotSupportedException("DEST_FILE_NOT_A_LIB")
    Dim libIndex As Omf51Library = omfDestLibrary.Library
    For Each objFile As FileInfo In srcObjectFilePath
      If objFile.Exists = False Then Throw New FileNotFoundException("File not found", objFile.FullName)
      Dim omfObjFile As Omf51File = Omf51Reader.LoadOmf51(objFile.FullName)
      If omfObjFile.IsLibrary = True Then Throw New NotSupportedException("SRC_FILE_IS_A_LIB_NOT_SUPPORTED")
      Dim modules() As Omf51Module = omfObjFile.GetAllModules
      ' Only the first module of each object file goes into the library; files without modules
      ' are skipped.
      If modules.Length > 0 Then
        libIndex.Modules.Add(modules(0))
      End If
    Next
    ' The library is rewritten completely from libIndex, which still holds every module it
    ' already had.
    File.Delete(destLibraryPath)

    Using libWriter As New OMF51Writer(destLibraryPath)
      libWriter.BeginOmf51Document()
      libWriter.SerializeOmfNode(libIndex)
      libWriter.EndOmf51Document()
    End Using

  End Sub
End Class
