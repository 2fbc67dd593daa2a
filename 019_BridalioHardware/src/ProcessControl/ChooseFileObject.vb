Imports Bridalio.Shared.Security

''' <summary>A data file a process loads: its path, the buffer offset it goes to, and how it is shown.</summary>
Public Interface IChooseFileObject
    Property FilePath As String
    ''' <summary>The buffer byte the file's first byte goes to.</summary>
    Property BufferOffset As Long
    ''' <summary>The checksum shown for the file.</summary>
    Property ChecksumAlgorithm As ChecksumProvider.HashAlgorithm
    ''' <summary>Whether size and date are shown with the file.</summary>
    Property FurtherInformation As Boolean
End Interface

Public Class ChooseFileObject
    Implements IChooseFileObject

    Public Property FilePath As String = "" Implements IChooseFileObject.FilePath
    Public Property BufferOffset As Long Implements IChooseFileObject.BufferOffset
    Public Property ChecksumAlgorithm As ChecksumProvider.HashAlgorithm = ChecksumProvider.HashAlgorithm.Sum Implements IChooseFileObject.ChecksumAlgorithm
    Public Property FurtherInformation As Boolean Implements IChooseFileObject.FurtherInformation

    Public Overrides Function ToString() As String
        Return FilePath
    End Function
End Class
