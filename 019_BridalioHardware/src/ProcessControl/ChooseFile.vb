Imports System.Collections.ObjectModel
Imports Bridalio.Localizer
Imports Bridalio.Shared.Security

''' <summary>
''' Chooses the data file of a process: the file to load (program and production modes, one file or
''' several with their buffer offsets) or the file to save (read mode).
''' </summary>
Public Class ChooseFile
    Inherits ChooseControlBase

    Private ReadOnly mPath As New TextBox With {.Width = 260}
    Private ReadOnly mBrowse As New Button With {.Text = "...", .Width = 28, .Height = 23}
    Private ReadOnly mMultiFileObjectList As New List(Of IChooseFileObject)

    ''' <summary>Raised when the file name changed.</summary>
    Public Event FileNameChanged As EventHandler

    Public Sub New()
        Me.New(False)
    End Sub

    Public Sub New(saveFile As Boolean)
        Me.SaveFile = saveFile
        HeaderCaption = If(saveFile, StringProvider.Strings.Files.Save, StringProvider.Strings.Files.LoadFile)
        Content.Controls.Add(mPath)
        Content.Controls.Add(mBrowse)
        AddHandler mPath.TextChanged, Sub() RaiseEvent FileNameChanged(Me, EventArgs.Empty)
        AddHandler mBrowse.Click, AddressOf BrowseClicked
    End Sub

    ''' <summary>True for the file a read is saved to, False for the file to load.</summary>
    Public ReadOnly Property SaveFile As Boolean

    Public Property FileName As String
        Get
            Return mPath.Text
        End Get
        Set(value As String)
            mPath.Text = If(value, "")
        End Set
    End Property

    ''' <summary>Several files, each with its buffer offset, make up the buffer.</summary>
    Public Property MultiFileMode As Boolean

    ''' <summary>The files of multi-file mode.</summary>
    Public ReadOnly Property MultiFileObjectList As IList(Of IChooseFileObject)
        Get
            Return mMultiFileObjectList
        End Get
    End Property

    ''' <summary>The checksum shown for the single file.</summary>
    Public Property ChecksumAlgorithm As ChecksumProvider.HashAlgorithm = ChecksumProvider.HashAlgorithm.Sum

    ''' <summary>Whether size and date are shown with the file.</summary>
    Public Property FurtherInformation As Boolean

    ''' <summary>The files to load: the multi-file list, or the single file at offset 0.</summary>
    Public Function GetFileObjects() As List(Of IChooseFileObject)
        If MultiFileMode AndAlso mMultiFileObjectList.Count > 0 Then Return New List(Of IChooseFileObject)(mMultiFileObjectList)
        Dim singleFile As New ChooseFileObject With {.FilePath = FileName, .ChecksumAlgorithm = ChecksumAlgorithm, .FurtherInformation = FurtherInformation}
        Return New List(Of IChooseFileObject) From {singleFile}
    End Function

    Private Sub BrowseClicked(sender As Object, e As EventArgs)
        Dim dialog As FileDialog
        If SaveFile Then dialog = New SaveFileDialog() Else dialog = New OpenFileDialog()
        Using dialog
            dialog.FileName = FileName
            If GlobalProgrammerSettings.WorkDirectoryUsed Then dialog.InitialDirectory = GlobalProgrammerSettings.WorkDirectoryPath
            If dialog.ShowDialog(FindForm()) = DialogResult.OK Then
                FileName = dialog.FileName
                If Not SaveFile Then LastUsed.LastUsedFiles.GetInstance().SetIntoLastUsed(dialog.FileName)
            End If
        End Using
    End Sub

End Class
