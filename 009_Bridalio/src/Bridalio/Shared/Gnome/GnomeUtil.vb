Imports System.Collections.Generic
Imports System.Linq

Namespace Bridalio.[Shared].Gnome
''' <summary>
''' Some Utilities to work with gnome applications.
''' </summary>
''' <remarks>are only valid on linux machines running gnome</remarks>
Public Class GnomeUtil

  ''' <summary>
  ''' Convert the Filter list from windows style to gtk style
  ''' </summary>
  ''' <returns>an string array which contains the converted filters</returns>
  ''' <remarks>winFileFilter for example "WAV Files (*.wav)|*.wav"</remarks>
  Public Shared Function WinFileFilter2GtkFileFilter(ByVal winFileFilter As String) As String()
    Dim winFilter() As String = winFileFilter.Split(New Char() {"|"C})
    ' One gtk entry per description/pattern pair, so "WAV Files (*.wav)|*.wav|All (*.*)|*.*"
    ' splits into four parts and gives two entries.
    Dim gnomeFileFilter((winFilter.Length \ 2) - 1) As String
    For i As Integer = 0 To winFilter.GetUpperBound(0) Step 2
      ' Several patterns joined by semicolons become space-separated, so "*.wav;*.mp3" turns into
      ' "*.wav *.mp3".
      gnomeFileFilter(i \ 2) = (winFilter(i) + "|") + winFilter(i + 1).Replace(";"C, " "C)
    Next i
    Return gnomeFileFilter
  End Function
End Class

End Namespace
