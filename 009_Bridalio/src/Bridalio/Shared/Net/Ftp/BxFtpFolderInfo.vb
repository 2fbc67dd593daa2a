Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Bridalio.Shared.Net.Ftp
''' <summary>
''' One parsed entry of an FTP directory listing; its URL is the parent folder's URL plus its
''' escaped name, and entries order by name through CompareTo.
''' </summary>
Public Class BxFtpFolderElement
    Implements IComparable(Of BxFtpFolderElement)
    Private myUrl As Uri

    Public ReadOnly Property Url As Uri
        Get
            Return myUrl
        End Get
    End Property

    Private myName As String

    Public ReadOnly Property Name As String
        Get
            Return myName
        End Get
    End Property

    Private myChangeDate As String

    Public ReadOnly Property ChangeDate As String
        Get
            Return myChangeDate
        End Get
    End Property

    Private myPermissions As String

    Public ReadOnly Property Permission As String
        Get
            Return myPermissions
        End Get
    End Property

    Private mySize As String

    Public ReadOnly Property Size As String
        Get
            Return mySize
        End Get
    End Property

    Public ReadOnly Property IsFolder As Boolean
        Get
            ' An entry whose line did not match the pattern has no permissions, so it is never
            ' reported as a folder.
            Return Permission IsNot Nothing AndAlso Permission.StartsWith("d")
        End Get
    End Property

    Public ReadOnly Property FtpUri As String
        Get
            Dim uri = Url.AbsoluteUri
            If Not IsFolder Then uri = uri.TrimEnd("/"c)
            Return uri
        End Get
    End Property

    Public Sub New(url As String, rawLine As String)
        ' The parent URL is expected to end with "/", because the escaped name is appended
        ' straight after its AbsoluteUri.
        myUrl = New Uri(url)
        ' Only "ls -l" style lines whose date ends in hours:minutes match; on any other line,
        ' permissions, date, size and name stay unset.
        Dim pattern As String = "(?<permission>[drwx-]{10})\s+\d+\s+(?<owner>[a-z0-9]+)\s+(?<group>[a-z0-9]+)\s+(?<size>\d+)\s+(?<date>(jan|feb|mar|apr|may|jun|jul|aug|oct|sep|nov|dec)\s+\d+\s\d+:\d+)\s(?<name>.*)"
        Dim match As Match = Regex.Match(rawLine, pattern, RegexOptions.IgnoreCase)
        If match.Success Then
            Me.myPermissions = match.Groups.Item("permission").Value
            Me.myChangeDate = match.Groups.Item("date").Value
            If Permission.StartsWith("d") Then
                Me.mySize = ""
            Else
                ' Long.Parse throws an OverflowException if the size digits exceed the Long range.
                Dim lsize As Long = Long.Parse(match.Groups.Item("size").Value)
                ' Size is display text using the current culture's group separators, e.g. 1234567
                ' becomes "1,234,567".
                Me.mySize = String.Format("{0:n0}", lsize)
            End If
            myName = match.Groups("name").Value
        End If
        ' If the line did not match, Name is Nothing, so only "/" is appended to the parent URL.
        myUrl = New Uri(myUrl.AbsoluteUri & Uri.EscapeDataString(If(Name, "")) & "/")
    End Sub

    Public Function CompareTo(other As BxFtpFolderElement) As Integer Implements IComparable(Of BxFtpFolderElement).CompareTo
        ' String.Compare is culture-sensitive and sorts a Nothing name before any string, so
        ' unmatched entries come first.
        Return String.Compare(Name, other.Name)
    End Function
End Class

''' <summary>
''' Splits a raw multi-line listing into folder and file entries, each sorted by name once during
''' construction.
''' </summary>
Public Class BxFtpFolderInfo
    Private myUrl As Uri

    Public ReadOnly Property Uri As Uri
        Get
            Return myUrl
        End Get
    End Property

    Private myDirs As New List(Of BxFtpFolderElement)

    Public ReadOnly Property Directories As ReadOnlyCollection(Of BxFtpFolderElement)
        Get
            ' Each call returns a new read-only wrapper over the internal list, not a copy of it.
            Return New ReadOnlyCollection(Of BxFtpFolderElement)(myDirs)
        End Get
    End Property

    Private myFiles As New List(Of BxFtpFolderElement)

    Public ReadOnly Property Files As ReadOnlyCollection(Of BxFtpFolderElement)
        Get
            Return New ReadOnlyCollection(Of BxFtpFolderElement)(myFiles)
        End Get
    End Property

    Public Sub New(url As String, rawData As String)
        myUrl = New Uri(url)
        ' Parse runs once here, and the lists are not changed after the constructor.
        Parse(rawData)
    End Sub

    Private Sub Parse(rawData As String)
        Using stringReader As New StringReader(rawData)
            Dim line As String
            Do
                line = stringReader.ReadLine()
                ' The final read returns Nothing, and Continue Do goes to the loop test, which
                ' exits without adding an entry.
                If line Is Nothing Then Continue Do
                ' Lines are sorted into folders and files by their first character, before
                ' parsing.
                If line.StartsWith("d") Then
                    myDirs.Add(New BxFtpFolderElement(Uri.AbsoluteUri, line))
                Else
                    ' Any line not starting with "d" becomes a file entry, including a header line
                    ' such as "total 12", whose fields stay empty.
                    myFiles.Add(New BxFtpFolderElement(Uri.AbsoluteUri, line))
                End If
            Loop Until line Is Nothing
        End Using
        ' Sort uses CompareTo, so both lists are in name order.
        myDirs.Sort()
        myFiles.Sort()
    End Sub
End Class
End Namespace
