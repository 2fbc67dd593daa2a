Imports System.Xml.Serialization

<Serializable>
Public Class OnlineAppInfo
    Public Property MainExecuteable As String
    ''' <summary>
    ''' Long, so setup files over 2 GB still fit.
    ''' </summary>
    Public Property FileSize As Long
    Public Property Checksum As String
    Public Property SetupUrl As String
    ''' <summary>
    ''' The minimum version is given only as major and minor, with no build or revision part.
    ''' </summary>
    Public Property MinimumMajorVersion As Integer
    Public Property MinimumMinorVersion As Integer
    Public Property ChangelogUrl As String

    Public Property DescriptionDE As String
    Public Property DescriptionEN As String
    Public Property ProductName As String
    Public Property DisplayVersion As String

    Public Property VersionMajorPart As Integer
    Public Property VersionMinorPart As Integer
    Public Property VersionRevisionPart As Integer
    Public Property VersionPrivatePart As Integer


End Class

''' <summary>
''' This gives the list of entries a named collection type. It adds no members of its own.
''' </summary>
<Serializable>
Public Class OnlineAppInfoCollection
    Inherits ObjectModel.Collection(Of OnlineAppInfo)
End Class
