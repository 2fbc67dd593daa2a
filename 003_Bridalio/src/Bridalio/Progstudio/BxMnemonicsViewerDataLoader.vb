Option Explicit On 
Option Strict On

Imports System
Imports System.IO

Namespace Bridalio.Progstudio
Public Class BxMnemonicsViewerDataLoader
 Private mViewer As BxMnemonicsViewer
 ''' <summary>
 ''' Entries are looked up by the integer in each list item's Tag, so the order here must match the
 ''' Tags the viewer assigns. Reordering or inserting shifts every later entry.
 ''' </summary>
 Private documentList As String() = New String() {"Compiler_Semantic_and_Parser_Errors_de.rtf", _
  "Compiler_47_Assembler_Errors_de.rtf", _
  "Compiler_Warnings_de.rtf", _
  "Monitor_Errors_de.rtf", _
  "Monitor_Operating_Errors_de.rtf", _
  "EPROM_Programmer_Errors_de.rtf", _
  "EPROM_Programmer_Operating_Errors_de.rtf", _
  "SDK_Operating_Errors_de.rtf", _
  "ISP_Programmer_Errors_de.rtf", _
  "ISP_Programmer_Operating_Errors_de.rtf", _
  "HW_Debugger_Errors_de.rtf", _
  "HW_Debugger_Operating_Errors_de.rtf", _
  "NAND_Flash_Programmer_Errors_de.rtf", _
  "NAND_Flash_Programmer_Operating_Errors_de.rtf", _
  "NOR_Flash_Programmer_Errors_de.rtf", _
  "NOR_Flash_Programmer_Operating_Errors_de.rtf", _
  "NAND_Flash_Programmer_Errors_en.rtf", _
  "NOR_Flash_Programmer_Errors_en.rtf", _
  "NOR_Flash_Programmer_Operating_Errors_en.rtf", _
  "NAND_Flash_Programmer_Operating_Errors_en.rtf", _
  "ISP_Programmer_Errors_en.rtf", _
  "SDK_Operating_Errors_en.rtf", _
  "ISP_Programmer_Operating_Errors_en.rtf", _
  "MSP430_Programmer_Errors_de.rtf", _
  "MSP430_Programmer_Operating_Errors_de.rtf", _
  "MSP430_Programmer_Errors_en.rtf", _
  "MSP430_Programmer_Operating_Errors_en.rtf", _
  "Compiler_Semantic_and_Parser_Errors_en.rtf", _
  "Compiler_47_Assembler_Errors_en.rtf", _
  "Compiler_Warnings_en.rtf", _
  "Monitor_Errors_en.rtf", _
  "Monitor_Operating_Errors_en.rtf", _
  "EDA24M_Errors_en.rtf", _
  "SDK_Errors_en.rtf", _
  "EDA24_Errors_en.rtf", _
  "EDA24M_Errors_de.rtf", _
  "SDK_Errors_de.rtf", _
  "EDA24_Errors_de.rtf", _
  "RelMon_Errors_en.rtf", _
  "RelMon_Errors_de.rtf", _
  "NAND_Flash_Programmer_RelMon_Errors_de.rtf", _
  "NAND_Flash_Programmer_RelYmon_Errors_en.rtf", _
  "NOR_Flash_Programmer_RelMon_Errors_en.rtf", _
  "NOR_Flash_Programmer_RelMon_Errors_de.rtf", _
  "NAND_Flash_Programmer_RelYmon_Errors_de.rtf", _
  "NAND_Flash_Programmer_RelYmon_Errors_a51.rtf"}

 Public Sub New(ByVal owner As BxMnemonicsViewer)
  mViewer = owner
 End Sub

 ''' <summary>
 ''' Returns the full path of the description file for the single selected entry, or an empty string
 ''' if none is found.
 ''' </summary>
 Public Function GetRtfFileForCurrentSelection(ByVal cult As System.Globalization.CultureInfo) As String
  Dim documentName As String = Nothing
  ' Zero or several selected entries give no document and an empty result.
  If mViewer.listView.SelectedIndices.Count = 1 Then
   Dim itm As ListViewItem = mViewer.listView.SelectedItems(0)
   If itm.Tag IsNot Nothing Then
    ' The Tag must hold an Integer within the list's range, otherwise this throws.
    Dim index As Integer = CType(itm.Tag, Integer)
    documentName = documentList(index)
   End If
  End If
  If String.IsNullOrEmpty(documentName) = False Then
   Dim f As String
   Dim c As Char = System.IO.Path.DirectorySeparatorChar
   ' The German folder is used only when the interface language is German and the current culture
   ' is also "de". Otherwise the English folder is used.
   If Bridalio.Localizer.StringProvider.Language = Localizer.LanguageEnum.Deutsch Then
    If Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName.Equals("de", StringComparison.InvariantCultureIgnoreCase) Then
     ' The relative path starts with a separator, so it can be appended directly to the startup
     ' path.
     f = c & "Language_ger" & c & "Errors" & c & documentName
    Else
     f = c & "Language_eng" & c & "Errors" & c & documentName
    End If
   ElseIf Bridalio.Localizer.StringProvider.Language = Localizer.LanguageEnum.TestDeutsch Then
    f = c & "Language_ger_test" & c & "Errors" & c & documentName
   Else
    f = c & "Language_eng" & c & "Errors" & c & documentName
   End If
   Dim filePath As String = System.Windows.Forms.Application.StartupPath & f
   If File.Exists(filePath) = False Then
    ' If the file is not beside the program, the folder two levels above the startup folder is
    ' tried next.
    Dim startUpFolder As New DirectoryInfo(System.Windows.Forms.Application.StartupPath)
    If startUpFolder.Exists Then
     If startUpFolder.Parent IsNot Nothing AndAlso startUpFolder.Parent.Parent IsNot Nothing Then
      filePath = startUpFolder.Parent.Parent.FullName & f
     End If
     ' If neither location has the file, the caller gets an empty string.
     If File.Exists(filePath) = False Then
      filePath = String.Empty
     End If
    End If
   End If
   Return filePath
  End If
  Return String.Empty
 End Function
End Class
End Namespace
