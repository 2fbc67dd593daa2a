Option Strict On

Imports System.IO
Imports System.Media
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Text
Imports Bridalio.[Shared].Utitilities

Namespace Bridalio.[Shared]

Public Class Multimedia

#Region "Klassen"

  Public Structure VideoInfo

    Public Name As String
    Public Software As BxTypes.BxSoftwareProduct
    Public Language As CultureInfo
    Public Path As String
    Public VideoFilePath As String
    Public VideoFileExists As Boolean
    Public VideoOnlineForwarder As String
    Public SizeMByte As Int32

  End Structure

#End Region

#Region "Exceptions"

  Public Class Exceptions

    Public Class CantFindFile : Inherits Exception

      Private mFileName As String

      Public Sub New(ByVal FileName As String)
        mFileName = FileName
      End Sub

      Public ReadOnly Property FileName() As String
        Get
          Return mFileName
        End Get
      End Property

    End Class

    Public Class CantFindBrowser : Inherits Exception

    End Class

  End Class

#End Region

#Region "Methoden"

  Public Class Sound

    Public Shared Sub PlaySound(ByVal aSoundFile As String)

      ' This is logged before the path is resolved, so the entry shows the argument as passed.
      BxLog.Write(String.Format("Sound.Play(""{0}"")", aSoundFile), False)

      Dim SoundFileName = aSoundFile
      Dim DSC As String = CStr(Path.DirectorySeparatorChar)

      ' Relative names are tried against the application folder first.
      If Not Path.IsPathRooted(SoundFileName) Then

        If aSoundFile.StartsWith(DSC) Then aSoundFile = aSoundFile.Substring(DSC.Length)

        SoundFileName = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, aSoundFile)

      End If

      Dim Info As New IO.FileInfo(SoundFileName)

      If Info.Exists Then

        Play(SoundFileName)

      Else

        Dim BasePath As String = AppDomain.CurrentDomain.BaseDirectory

        ' The trailing separator goes first so that the two LastIndexOf cuts below each drop a
        ' whole folder. For example, C:\Proj\bin\Debug\ becomes C:\Proj. The base directory must
        ' be at least two folders deep.
        If BasePath.EndsWith(DSC) Then BasePath = BasePath.Substring(0, BasePath.Length - DSC.Length)
        'Ordner löschen (Bin)
        BasePath = BasePath.Substring(0, BasePath.LastIndexOf(DSC))
        'debug oder release
        BasePath = BasePath.Substring(0, BasePath.LastIndexOf(DSC))
        'Projektname
        Info = New IO.FileInfo(BasePath + DSC + aSoundFile)
        Dim rootpath As String = Info.Directory.ToString()

        ' When the file is found in neither place, nothing plays and no exception is raised.
        If Info.Exists Then

          Play(Info.FullName)

        Else

        End If

      End If

    End Sub

    Private Shared Sub Play(ByVal Filepath As String)
      Using Filestream As New FileStream(Filepath, FileMode.Open, FileAccess.Read, FileShare.Read)
        Using Player As New SoundPlayer(Filestream)
          ' PlaySync blocks the calling thread until the sound has finished.
          Player.PlaySync()
        End Using
      End Using
    End Sub

  End Class

  Public Class Video

    <DllImportAttribute("shell32.dll", EntryPoint:="FindExecutableA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Public Shared Function FindExecutable(
      <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpFile As String,
      <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpDirectory As String,
         lpResult As StringBuilder) As IntPtr

    End Function

    ''' <summary>
    ''' Name is the product code plus a language letter, so ProgStudio with de-DE gives "psd" and
    ''' Videos\German\psd.html. Other products leave Name empty and SizeMByte zero.
    ''' </summary>
    Public Function GetVideoPath(ByVal Software As BxTypes.BxSoftwareProduct, ByVal Language As CultureInfo) As VideoInfo

      Dim Result As New VideoInfo
      Result.Software = Software
      Result.Language = Language

      Select Case Software

        Case BxTypes.BxSoftwareProduct.ProgExpress
          Result.Name = "pe"
          Result.SizeMByte = 5


        Case BxTypes.BxSoftwareProduct.ProgStudio
          Result.Name = "ps"
          Result.SizeMByte = 15
      End Select

      Result.Path = AppDomain.CurrentDomain.BaseDirectory

      Result.Path = IO.Path.Combine(Result.Path, "Videos")
      ' Any culture name containing "de", such as de-AT, selects German. All others, including the
      ' invariant culture, get English.
      If Language.ToString.Contains("de") Then
        Result.Name += "d"
        Result.Path = IO.Path.Combine(Result.Path, "German")
      Else
        Result.Name += "e"
        Result.Path = IO.Path.Combine(Result.Path, "English")
      End If

      Result.VideoFilePath = IO.Path.Combine(Result.Path, Result.Name & ".html")

      ' Every product other than ProgExpress gets the ProgStudio links.
      If Software = BxTypes.BxSoftwareProduct.ProgExpress Then

        If Language.ToString.Contains("de") Then
          Result.VideoOnlineForwarder = "http://www.vendor.example/flash/ped/ped.html"
        Else
          Result.VideoOnlineForwarder = "http://www.vendor.example/flash/pee/pee.html"
        End If

      Else
        If Language.ToString.Contains("de") Then
          Result.VideoOnlineForwarder = "http://www.vendor.example/flash/psd/psd.html"
        Else
          Result.VideoOnlineForwarder = "http://www.vendor.example/flash/pse/pse.html"
        End If


      End If


      Dim FileInfo As New IO.FileInfo(Result.VideoFilePath)

      Result.VideoFileExists = FileInfo.Exists

      Return Result

    End Function

    Public Sub ShowVideo(ByVal Software As BxTypes.BxSoftwareProduct, ByVal Language As CultureInfo)

      Dim VideoInfo As VideoInfo = GetVideoPath(Software, Language)

      ' Opens the online page even when a local copy exists. Process.Start hands the URL to the
      ' shell, which opens the default browser.
      Process.Start(VideoInfo.VideoOnlineForwarder)

    End Sub

  End Class

#End Region

End Class

End Namespace
