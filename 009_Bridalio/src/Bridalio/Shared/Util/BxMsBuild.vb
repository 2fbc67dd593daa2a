Imports System.ComponentModel
Imports System.IO

Namespace Bridalio.[Shared].Util
''' <summary>
''' BxMsBuild provides the style to build .Net projects/solutions on linux.
''' </summary>
Public Class BxMsBuild
  Inherits Component

  Public Event StdOutputReceived As EventHandler(Of BxStringReceivedEventArgs)

  Public Event Finished As EventHandler
  Private components As System.ComponentModel.IContainer
  Private WithEvents BxCliProcess1 As BxCliProcess

  ''' <summary>
  ''' The solution full path which contains the Project(s) to build.
  ''' </summary>
  Public Property SolutionPath As String

  ''' <summary>
  ''' The configuration, which builds a binary for a specific target.
  ''' </summary>
  Public Property Configuration As String

  ''' <summary>
  ''' The exit code the msbuild process has returned.
  ''' </summary>
  Public ReadOnly Property ExitCode As Integer

  ''' <summary>
  ''' Searches the folder and every subfolder recursively, collecting each msbuild.exe found.
  ''' </summary>
  Private Shared Sub FindMsBuild(ByVal aList As IList(Of String), ByVal path As String)
    Dim currentDir As New DirectoryInfo(path)
    For Each file As FileInfo In currentDir.GetFiles("msbuild.exe")
      aList.Add(file.FullName)
    Next
    For Each dir As DirectoryInfo In currentDir.GetDirectories()
      FindMsBuild(aList, dir.FullName)
    Next
  End Sub

  ''' <summary>
  ''' Finds all available msbuild files.
  ''' </summary>
  Public Shared Function FindMsBuildPaths() As String()
    Dim msbuilds As New List(Of String)
    FindMsBuild(msbuilds, IO.Path.Combine(Global.System.Environment.GetEnvironmentVariable("windir"), "Microsoft.NET"))

    ' Reversed so the last path found comes first; BuildAsync takes element 0 when MsBuildPath is
    ' unusable.
    msbuilds.Reverse()

    Return msbuilds.ToArray()
  End Function

  ''' <summary>
  ''' The full path to the ms build which build the solution should be used.
  ''' </summary>
  Public Property MsBuildPath As String

  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Me.BxCliProcess1 = New Bridalio.[Shared].BxCliProcess(Me.components)
    '
    'BxCliProcess1
    '
    Me.BxCliProcess1.Arguments = Nothing
    Me.BxCliProcess1.Filename = Nothing

  End Sub

  ''' <summary>
  ''' Creates a new msbuild wrapper.
  ''' </summary>
  Public Sub New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()
  End Sub

  Private _isBusy As Boolean

  Public ReadOnly Property Busy() As Boolean
    Get
      Return _isBusy
    End Get
  End Property

  Public Sub BuildAsync()
    Dim msbuild As String
    ' Falls back when MsBuildPath is unset or the file is missing; if no msbuild was found,
    ' indexing the empty array throws.
    If MsBuildPath Is Nothing OrElse Not IO.File.Exists(MsBuildPath) Then
      msbuild = FindMsBuildPaths()(0)
    Else
      msbuild = MsBuildPath
    End If

    BxCliProcess1.Filename = msbuild
    ' Set before starting and cleared in ProcExited when the process exits.
    _isBusy = True
    ' Example: "C:\src\App.sln" /p:Configuration="Release".
    Dim arguments As String = String.Format("""{0}"" /p:Configuration=""{1}""", Me.SolutionPath, Me.Configuration)
    BxCliProcess1.Arguments = arguments
    BxCliProcess1.RunAsync()
  End Sub


  Private Sub ProcExited(ByVal sender As Object, ByVal e As EventArgs) Handles BxCliProcess1.Exits
    _isBusy = False
    ' Valid only after Finished has been raised.
    _ExitCode = BxCliProcess1.ExitCode()
    RaiseEvent Finished(Me, EventArgs.Empty)
  End Sub

  Private Sub MSbuildStdOut(ByVal sender As Object, ByVal e As BxStringReceivedEventArgs) Handles BxCliProcess1.StdOutputReceived
    ' Forwards the output with this component as the sender.
    RaiseEvent StdOutputReceived(Me, e)
  End Sub

End Class
End Namespace
