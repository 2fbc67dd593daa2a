Imports Bridalio.[Shared].Util

Namespace Bridalio.[Shared].Gnome
Public Class Zenity

#Region "Singleton Implementation"
  Public Sub New()
  End Sub

  Private Shared zen As Zenity = Nothing

  ''' <summary>
  ''' Gets the zenity instance.
  ''' </summary>
  Public Shared Function GetInstance() As Zenity
    ' Created on first request and then shared by every GetInstance caller; the public constructor
    ' still allows separate instances.
    If zen Is Nothing Then
      zen = New Zenity()
    End If

    Return zen

  End Function
#End Region

  ''' <summary>
  ''' Convert the filter from windows style to gnome/zenity style
  ''' </summary>
  Private Function ConvertFilter(ByVal filter As String) As String
    Dim args As String = String.Empty
    ' Any exception while converting, including one from a null filter, leaves the dialog without
    ' filter arguments instead of failing.
    Try
      If Not String.IsNullOrEmpty(filter.Trim()) Then
        Dim filters As String() = GnomeUtil.WinFileFilter2GtkFileFilter(filter)
        For Each f As String In filters
          ' Each converted entry becomes its own option, e.g. " --file-filter='A|*.a'
          ' --file-filter='B|*.b'" for two entries.
          args += " --file-filter='" + f + "'"
        Next
      End If
    Catch es As Exception
      args = String.Empty
    End Try

    Return args
  End Function

  ''' <summary>
  ''' Displays a zenity dialog to choose an file path.
  ''' </summary>
  ''' <param name="title">the title of the dialog</param>
  ''' <param name="filter">a filter for the dialog</param>
  ''' <returns>the path of the selected file or null if canceled</returns>
  Public Function ChooseOpenFile(Optional ByVal title As String = "", Optional ByVal filter As String = "") As String
    Dim zenityArguments As String = "--file-selection"
    If Not String.IsNullOrEmpty(title) Then
      zenityArguments += " --title '" + title + "'"
    End If
    zenityArguments += ConvertFilter(filter)
    Return BxShell.Execute("zenity", zenityArguments)
  End Function

  ''' <summary>
  ''' Displays a zenity dialog to get an save file path.
  ''' </summary>
  ''' <param name="title">the title of the dialog</param>
  ''' <param name="filepath">the filename and path to start with</param>
  ''' <param name="filter">a filter for the dialog</param>
  ''' <returns>the new path of the selected file path or null if canceled</returns>
  Public Function ChooseSaveFile(Optional ByVal title As String = "", Optional ByVal filepath As String = "", Optional ByVal filter As String = "") As String
    ' --save turns the selection dialog into a save dialog; title and filter are handled as in
    ' ChooseOpenFile.
    Dim zenityArguments As String = "--file-selection --save"

    If Not String.IsNullOrEmpty(title) Then
      zenityArguments += " --title '" + title + "'"
    End If

    If Not String.IsNullOrEmpty(filepath) Then
      ' Preselects the starting folder and file name in the dialog.
      zenityArguments += " --filename='" + filepath.Replace("'", "'\''") + "'"
    End If

    zenityArguments += ConvertFilter(filter)

    Return BxShell.Execute("zenity", zenityArguments)
  End Function

  ''' <summary>
  ''' Displays an alert dialog using zenity.
  ''' </summary>
  ''' <param name="text">The warning message to be displayed.</param>
  Public Shared Sub ShowInfoDialog(ByVal text As String)
    ' Shared, so no Zenity instance is needed; the text is placed inside double quotes.
    Dim params As String = String.Format("--info --text=""{0}""", text.Replace("\", "\\").Replace("""", "\"""))
    BxShell.Execute("zenity", params)
  End Sub
End Class
End Namespace
