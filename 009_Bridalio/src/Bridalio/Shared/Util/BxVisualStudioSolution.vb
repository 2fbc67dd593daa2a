Imports System.Text.RegularExpressions
Imports System.IO

Namespace Bridalio.[Shared].Util
''' <summary>
''' Provides methods to read the content of visual studio solutions.
''' </summary>
Public Class BxVisualStudioSolution

  ''' <summary>
  ''' Read the available configurations
  ''' </summary>
  ''' <param name="slnPath">the full path to the *.sln file</param>
  ''' <returns>an list of configuration names</returns>
  Public Shared Function ReadConfigurations(ByVal slnPath As String) As String()
    Dim configurations As New List(Of String)
    If IO.File.Exists(slnPath) Then
      Dim m As Match
      Dim sln As String
      Dim lines As String()
      Dim section As String
      Dim configMatches As MatchCollection
      Dim config As Match
      sln = IO.File.ReadAllText(slnPath)
      ' The lazy match stops at the first EndGlobalSection after the
      ' SolutionConfigurationPlatforms header.
      m = Regex.Match(sln, "GlobalSection\(SolutionConfigurationPlatforms\)\s=\spreSolution(?<configs>[\w\W]*?)EndGlobalSection")
      If m.Success Then
        section = m.Groups("configs").Value
        section = section.Trim()
        lines = Split(section, vbCrLf)
        ' A line such as "Debug|Any CPU = Debug|Any CPU" yields "Debug", so a configuration
        ' appears once per platform. A missing file or section gives an empty array.
        configMatches = Regex.Matches(section, "^\s*(?<name>[^|]+)", RegexOptions.Multiline)
        For Each config In configMatches
          configurations.Add(config.Groups("name").Value)
        Next
      End If
    End If

    Return configurations.ToArray()
  End Function
End Class
End Namespace
