Imports Bridalio
Imports Bridalio.Compiler
Imports Bridalio.Progstudio
Imports System.Text.RegularExpressions

Namespace Bridalio.Progstudio

''' <summary>
''' Klasse zur Steuerung der Übersetzung
''' mit dem IDE.
''' </summary>
Public Class Build_KeilC51_System
  Inherits BxAbstractProgStudioCommand

  ''' <summary>
  ''' Indexed by the C51Output setting; index 0 appends nothing, the others a directive after a space;
  ''' a setting outside 0 to 3 throws IndexOutOfRangeException.
  ''' </summary>
  Private Shared ReadOnly outputOptions() As String = {"", " src2", " asm2", " lst2"}

  ''' <summary>
  ''' Pfad zur ausführbaren Datei des Compilers.
  ''' </summary>
  Private keilC51Path As String

  ''' <summary>
  ''' Ausgabeliste vom IDE speichern.
  ''' </summary>
  Private outputList As OutputList

  ''' <summary>
  ''' Liste mit Objektdateien, die zum Erzeugen der OMF Datei
  ''' benötigt werden.
  ''' </summary>
  Private objectFiles As List(Of String)

  ''' <summary>
  ''' Wird auf True gesetzt, wenn die komplette Übersetzung erfolgreich durchgeführt wurde.
  ''' </summary>
  Public ReadOnly Property Success() As Boolean
    Get
      Return succeeded
    End Get
  End Property

  Private succeeded As Boolean


  ''' <summary>
  ''' Laden des Compilerpfades aus der Konfigurationsdatei.
  ''' </summary>
  Private Function LoadKeilPath() As Boolean
    Try
      keilC51Path = Software.Settings.ProgStudio.Keil.KeilC51Path
      ' Falls through to the implicit False when the path is empty or the file does not exist.
      If Not String.IsNullOrEmpty(keilC51Path) Then
        If System.IO.File.Exists(keilC51Path) Then
          Return True
        End If
      End If

    Catch ex As Exception
      ' Any failure while reading the settings is reported the same way as a missing compiler.
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Every line goes to the output list; matching lines reach the error list without file or line
  ''' position. A null line throws.
  ''' </summary>
  Private Sub HandleC51Outputline(ByVal Linie As String)
    If Linie Is Nothing Then
      Throw New ArgumentNullException("Linie")
    End If
    ProgStudio.OutputList.AddLine(Linie)

    'Fehlermeldung analysieren
    'Format der C-Compiler Meldungen: "func.c(9): error C3: constant too big"
    Dim m As Match = Regex.Match(Linie, "(error|warning)[ ]+C(\d+):[ ]+(.+)")
    If m.Success Then
      Dim Level As BxErrorType = BxErrorType.Error
      If m.Groups(1).Value = "warning" Then
        Level = BxErrorType.Warning
      End If
      'Line, File, Message
      Dim Line As Integer = Integer.Parse(m.Groups(2).Value)
      Dim Message As String = m.Groups(3).Value & String.Format(My.Resources.FehlerID, m.Groups(2).Value)
      ProgStudio.WindowErrors.List.AddItem(Level, Message, "", "", "", activeProject.Name)
    End If
  End Sub


  ''' <summary>
  ''' Die Zeile wird nach Fehler-/Warnmeldungen
  ''' durchsucht und ggf. in die Fehler/Warn-Liste
  ''' eingetragen.
  ''' </summary>
  ''' <param name="Linie">Die Zu analysierende Zeile.</param>
  Private Sub HandleC51OutputLine2(ByVal Linie As String)
    ' Each compiler line is echoed before it is parsed, so nothing is lost when the pattern does
    ' not match.
    outputList.AddLine(Linie)

    'Fehlermeldung analysieren
    'Format der C-Compiler Meldungen: "func.c(9): error C3: constant too big"
    Dim m As Match = Regex.Match(Linie, "^(.+?)\((\d+)\): [ ]*(error|warning) C(\d+): [ ]*(.*)")

    If m.Success Then
      Dim IsError = m.Groups(3).Value.Equals("error")
      Dim Level As BxErrorType = BxErrorType.Warning
      If IsError Then Level = BxErrorType.Error

      'Line, File, Message
      Dim Line As Integer = Integer.Parse(m.Groups(2).Value)
      Dim File, Message As String
      ' C51 counts lines from 1, the error list (like the editor) from 0.
      Line -= 1
      File = m.Groups(1).Value
      Message = m.Groups(5).Value

      ProgStudio.WindowErrors.List.AddItem(Level, Message, File, Line, 0, activeProject.Name)
    End If
  End Sub

  ''' <summary>
  ''' Aufruf des Compilers mit entsprechender
  ''' Fehlerbehandlung.
  ''' </summary>
  Private Sub Compile(ByVal Fileleaf As FileNode)
    ' Only project files ending in .c (any case) are compiled; all other files are skipped without
    ' a message.
    If Not Fileleaf.IsNonProjectFile Then
      If Not Fileleaf.Extention.Equals(".c", StringComparison.InvariantCultureIgnoreCase) Then
        Return
      End If

      If Not System.IO.File.Exists(Fileleaf.FileSystemPath) Then
        MsgBox(String.Format(My.Resources.ParamFileNotExist, Fileleaf.FileSystemPath), MsgBoxStyle.Critical)
        Return
      End If

      ' Outputs sit next to the source, e.g. src\func.c gives src\func.omf, src\func.asm and
      ' src\func.obj.
      Dim MyFileSystemPath As String = System.IO.Path.ChangeExtension(Fileleaf.FileSystemPath, ".omf")

      Dim AsmFile As String = System.IO.Path.ChangeExtension(Fileleaf.FileSystemPath, ".asm")

      Dim ObjectFile As String = System.IO.Path.ChangeExtension(Fileleaf.FileSystemPath, ".obj")

      Dim args As String = String.Format("""{0}"" OPTIMIZE({1})", Fileleaf.FileSystemPath, Software.Settings.ProgStudio.Keil.OptimizeLevel)
      If Software.Settings.ProgStudio.Keil.C51Debug Then
        args &= " DEBUG"
      End If

      args &= outputOptions(Software.Settings.ProgStudio.Keil.C51Output)

      ' Alte Dateien löschen.
      Fileleaf.ParentFolderNode.RemoveFile(MyFileSystemPath)
      Fileleaf.ParentFolderNode.RemoveFile(AsmFile)
      Fileleaf.ParentFolderNode.RemoveFile(ObjectFile)

      ' File.Delete does not throw for a missing file, so only a locked or inaccessible output
      ' stops this source from compiling.
      Try
        System.IO.File.Delete(MyFileSystemPath)
        System.IO.File.Delete(AsmFile)
        System.IO.File.Delete(ObjectFile)

      Catch ex As Exception
        MsgBox(ex.ToString(), MsgBoxStyle.Critical)
        Return
      End Try

      Dim str As String
      If Fileleaf.FileSystemPath.StartsWith(activeProject.Src.FileSystemPath) Then
        ' The +1 skips the separator: with Src at C:\p\src, C:\p\src\lib\a.c is shown as lib\a.c.
        str = Fileleaf.FileSystemPath.Substring(activeProject.Src.FileSystemPath.Length + 1)
      Else
        str = Fileleaf.FileSystemPath
      End If

      outputList.AddLine("Compiling " & str)
      outputList.AddLine("Optimization Level: " & Software.Settings.ProgStudio.Keil.OptimizeLevel)

      Dim process As System.Diagnostics.Process = Bridalio.Shared.BxProcess.StartAndProcessAllLines(keilC51Path, args, AddressOf HandleC51OutputLine2)


      ' Errorcount covers the whole list, not just this file, so after the first error no later
      ' file's outputs are added to the tree or collected for linking.
      If ProgStudio.WindowErrors.List.Errorcount = 0 Then
        If System.IO.File.Exists(MyFileSystemPath) Then
          Fileleaf.ParentFolderNode.AddFileNode(MyFileSystemPath)
          ' Only the .omf path is collected for the linker; .asm and .obj are just shown in the
          ' tree.
          objectFiles.Add(MyFileSystemPath)
        End If
        If System.IO.File.Exists(AsmFile) Then
          Fileleaf.ParentFolderNode.AddFileNode(AsmFile)
        End If

        If System.IO.File.Exists(ObjectFile) Then
          Fileleaf.ParentFolderNode.AddFileNode(ObjectFile)
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Ruft den Linker zum Binden der Objektdateien auf.
  ''' </summary>
  Private Sub Link()

    'build the cmd line for the linker
    Dim argsFile As String = ""
    For Each strCFile As String In objectFiles
      ProgStudio.OutputList.AddLine("Obj. File found: " & strCFile)
    Next
    ' Object files are quoted and space-separated in compile order, e.g. "a.omf" "b.omf".
    If objectFiles.Count > 0 Then
      argsFile &= """" & objectFiles(0) & """"
    End If

    For i As Integer = 1 To objectFiles.Count - 1
      argsFile &= " " & """" & objectFiles(i) & """"
    Next

    Dim TargetFile As String = System.IO.Path.Combine(activeProject.Out.FileSystemPath, My.Resources.MergedBinary)
    Dim HexFile As String = System.IO.Path.ChangeExtension(TargetFile, ".hex")
    Dim MapFile As String = System.IO.Path.ChangeExtension(TargetFile, ".map")
    ' Only the tree nodes are removed here; the files themselves stay on disk.
    activeProject.Out.RemoveFile(TargetFile)
    activeProject.Out.RemoveFile(HexFile)
    activeProject.Out.RemoveFile(MapFile)

    Dim argsExtraSwitches As String = ""

    If activeProject.Config.BL51NoDefaultLibs Then
      argsExtraSwitches &= " NOPF"
    End If

    Dim args As String = argsFile
    'build start info
    Dim file As String = System.IO.Path.GetDirectoryName(keilC51Path) & "\BL51.EXE"
    Dim initialStartInfo As New ProcessStartInfo(file, args & " """ & TargetFile & """" & argsExtraSwitches)
    initialStartInfo.UseShellExecute = False
    initialStartInfo.CreateNoWindow = True

    initialStartInfo.RedirectStandardOutput = True
    Dim process As System.Diagnostics.Process
    Try
      process = System.Diagnostics.Process.Start(initialStartInfo)

    Catch ex As Exception
      MsgBox(ex.ToString(), MsgBoxStyle.Critical)
      Return
    End Try

    ' The output is read while the linker runs, so it never blocks on a full pipe.
    Dim ProcessOutputLine As String
    ProcessOutputLine = process.StandardOutput.ReadLine

    Do While ProcessOutputLine IsNot Nothing
      HandleC51Outputline(ProcessOutputLine)
      ProcessOutputLine = process.StandardOutput.ReadLine
    Loop
    process.WaitForExit()

    If System.IO.File.Exists(TargetFile) Then
      activeProject.Out.AddFileNode(TargetFile)
      If Software.Settings.ProgStudio.Assembler.CreateIntelHexOutput Then
        ' Start the Hex-Convert
        initialStartInfo = New ProcessStartInfo("objtohex.exe", """" & TargetFile & """")
        initialStartInfo.UseShellExecute = False
        initialStartInfo.CreateNoWindow = True
        Try
          process = System.Diagnostics.Process.Start(initialStartInfo)
        Catch ex As Exception
          MsgBox(ex.ToString(), MsgBoxStyle.Critical)
          Return
        End Try
        process.WaitForExit()

        ' The map file is listed only when Intel HEX output is enabled.
        If System.IO.File.Exists(MapFile) Then
          activeProject.Out.AddFileNode(MapFile)
        End If


      End If
    End If

    ' Checked outside the target branch, so any .hex file present in the output folder is listed.
    If System.IO.File.Exists(HexFile) Then
      activeProject.Out.AddFileNode(HexFile)
    End If


  End Sub

  ''' <summary>
  ''' Kontruktor zur Initialisierung.
  ''' </summary>
  ''' <param name="ide">Das IDE</param>
  Public Sub New(ByVal ide As BxProgStudio)
    MyBase.New(ide)
    keilC51Path = ""
    objectFiles = New List(Of String)
    outputList = ide.OutputList

  End Sub

  Private activeProject As Systemnode
  ''' <summary>
  ''' Ausführen des Kommandos.
  ''' </summary>
  Public Overrides Sub Execute()
    ' Reset first so that a run that aborts early reports False.
    succeeded = False
    ' Clearing first matters because every file's compile is judged by the total Errorcount.
    ProgStudio.WindowErrors.List.ClearAllEntrys()

    'Make sure the compiler path is defined
    If Not LoadKeilPath() Then
      MsgBox("Cannot find file" & keilC51Path & ". Please adjust the path in the options dialog.", MsgBoxStyle.Critical, "Compiler")
      Return
    End If

    'Merk dir das aktuelle System
    activeProject = ProgStudio.Projectmanager1.ActiveSystem

    Dim COff As DateTime = Now

    'Compileriere jede Datei
    objectFiles.Clear()
    ' Walks Src including subfolders; objectFiles was just cleared, so only this run's outputs get
    ' linked.
    Foldernode.ForEachSubFile(activeProject.Src, True, AddressOf Compile)
    'Make files only if no error in compile task
    If ProgStudio.WindowErrors.List.Errorcount > 0 Then
      ProgStudio.WindowErrors.Open(TD.SandDock.WindowOpenMethod.OnScreenActivate)
      Return
    End If

    Link()

    ' The window also opens when the list holds only warnings.
    If ProgStudio.WindowErrors.List.AllEntryCount > 0 Then
      ProgStudio.WindowErrors.Open(TD.SandDock.WindowOpenMethod.OnScreenActivate)

    End If

    ' Success requires that neither compiling nor linking left an error.
    If ProgStudio.WindowErrors.List.Errorcount = 0 Then
      succeeded = True
    End If

  End Sub
End Class
End Namespace
