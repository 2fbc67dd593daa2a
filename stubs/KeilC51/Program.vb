' Stands in for Keil's C51 toolchain, which cannot be had: the compiler C51, the linker BL51 and
' the object-to-hex converter (objtohex), as the IDE's Keil build (Build_KeilC51_System) runs them.
' The work is handed to SDCC (Debian's sdcc, found on PATH):
'   C51 "src.c" OPTIMIZE(n) [DEBUG] [SRC|ASM|LST...]  compiles src.c with sdcc; the object file goes
'                                                    beside the source as src.omf (an sdcc .rel).
'   BL51 "a.omf" "b.omf" ... "target" [NOPF]          links the objects with sdcc; target receives
'                                                    the absolute image (Intel hex records) and
'                                                    target.map the linker map.
'   objtohex "target"                                 checks the image's records and writes them to
'                                                    target.hex.
' The program picks its part by the name it was started under. Messages follow Keil's form
' ("file(line): error C<n>: text"); the exit code is 0 for success, 1 for warnings only, 2 for
' errors.
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions

Module Program

    Function Main(args As String()) As Integer
        Dim self As String = Assembly.GetEntryAssembly().Location.Replace("\"c, "/"c)
        Dim tool As String = Path.GetFileNameWithoutExtension(self).ToUpperInvariant()
        Try
            Select Case tool
                Case "BL51"
                    Return Link(args)
                Case "OBJTOHEX", "OH51"
                    Return ObjToHex(args)
                Case Else
                    Return Compile(args)
            End Select
        Catch ex As Exception
            Console.WriteLine("*** FATAL ERROR: " & ex.Message)
            Return 3
        End Try
    End Function

    ''' <summary>Runs sdcc with the arguments; the output lines go to lines.</summary>
    Private Function RunSdcc(arguments As String, workingDirectory As String, lines As List(Of String)) As Integer
        Dim info As New ProcessStartInfo("sdcc", arguments)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        info.WorkingDirectory = workingDirectory
        Using p As Process = Process.Start(info)
            Dim err As String = p.StandardError.ReadToEnd()
            Dim out As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            For Each text As String In New String() {out, err}
                For Each line As String In text.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                    lines.Add(line)
                Next
            Next
            Return p.ExitCode
        End Using
    End Function

    ''' <summary>
    ''' C51: the first argument is the source; OPTIMIZE(n) with n below 8 compiles for size.
    ''' </summary>
    Private Function Compile(args As String()) As Integer
        If args.Length = 0 Then
            Console.WriteLine("C51 COMPILER (stand-in)    usage: C51 file.c [OPTIMIZE(n)] [DEBUG]")
            Return 3
        End If
        Dim source As String = Path.GetFullPath(args(0))
        Dim options As String = String.Join(" ", args, 1, args.Length - 1).ToUpperInvariant()
        Console.WriteLine("C51 COMPILER (SDCC stand-in)")
        If Not File.Exists(source) Then
            Console.WriteLine("*** FATAL ERROR: CANNOT OPEN SOURCE FILE " & source)
            Return 3
        End If
        Dim folder As String = Path.GetDirectoryName(source)
        Dim name As String = Path.GetFileNameWithoutExtension(source)
        Dim rel As String = Path.Combine(folder, name & ".rel")
        Dim sdccArgs As String = "-mmcs51 -c"
        Dim m As Match = Regex.Match(options, "OPTIMIZE\s*\(\s*(\d+)")
        If m.Success AndAlso Integer.Parse(m.Groups(1).Value) < 8 Then sdccArgs &= " --opt-code-size"
        If options.Contains("DEBUG") Then sdccArgs &= " --debug"
        sdccArgs &= " -o """ & rel & """ """ & source & """"
        Dim lines As New List(Of String)
        Dim code As Integer = RunSdcc(sdccArgs, folder, lines)
        Dim errors As Integer = 0
        Dim warnings As Integer = 0
        For Each line As String In lines
            ' sdcc writes "file:line: error n: text"; Keil writes "file(line): error Cn: text".
            Dim d As Match = Regex.Match(line, "^(?<file>.*?):(?<line>\d+): (?<kind>error|warning) (?<num>\d+): (?<text>.*)$")
            If d.Success Then
                If d.Groups("kind").Value = "error" Then errors += 1 Else warnings += 1
                Console.WriteLine("{0}({1}): {2} C{3}: {4}", Path.GetFileName(d.Groups("file").Value), d.Groups("line").Value, d.Groups("kind").Value, d.Groups("num").Value, d.Groups("text").Value)
            Else
                Console.WriteLine(line)
            End If
        Next
        If code <> 0 AndAlso errors = 0 Then errors = 1
        Dim omf As String = Path.Combine(folder, name & ".omf")
        If File.Exists(omf) Then File.Delete(omf)
        If errors = 0 AndAlso File.Exists(rel) Then File.Move(rel, omf)
        Console.WriteLine("C51 COMPILATION COMPLETE.  {0} WARNING(S),  {1} ERROR(S)", warnings, errors)
        Return If(errors > 0, 2, If(warnings > 0, 1, 0))
    End Function

    ''' <summary>
    ''' BL51: the objects, then the target; NOPF and other switches after the target are taken
    ''' as read.
    ''' </summary>
    Private Function Link(args As String()) As Integer
        Console.WriteLine("BL51 BANKED LINKER/LOCATER (SDCC stand-in)")
        Dim files As New List(Of String)
        For Each arg As String In args
            If arg.Trim().Length = 0 Then Continue For
            If Regex.IsMatch(arg.Trim(), "^[A-Z]+(\(.*\))?$") AndAlso Not File.Exists(arg) Then Continue For
            files.Add(arg.Trim())
        Next
        If files.Count < 2 Then
            Console.WriteLine("*** error C1: no object files to link")
            Return 2
        End If
        Dim target As String = Path.GetFullPath(files(files.Count - 1))
        Dim work As String = Path.Combine(Path.GetTempPath(), "bl51-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(work)
        Try
            Dim inputs As New List(Of String)
            For i As Integer = 0 To files.Count - 2
                Dim obj As String = Path.GetFullPath(files(i))
                If Not File.Exists(obj) Then
                    Console.WriteLine("*** error C2: cannot open file {0}", obj)
                    Return 2
                End If
                Dim rel As String = Path.Combine(work, i.ToString() & "_" & Path.GetFileNameWithoutExtension(obj) & ".rel")
                File.Copy(obj, rel)
                ' The linker reads the compiler's listing beside the object to write the located one.
                Dim lst As String = Path.ChangeExtension(obj, ".lst")
                If File.Exists(lst) Then File.Copy(lst, Path.ChangeExtension(rel, ".lst"))
                inputs.Add("""" & rel & """")
                Console.WriteLine("  {0}", obj)
            Next
            Dim ihx As String = Path.Combine(work, "linked.ihx")
            Dim lines As New List(Of String)
            Dim code As Integer = RunSdcc("-mmcs51 -o """ & ihx & """ " & String.Join(" ", inputs), work, lines)
            For Each line As String In lines
                Console.WriteLine(line)
            Next
            If code <> 0 OrElse Not File.Exists(ihx) Then
                Console.WriteLine("*** error C3: linking failed")
                Console.WriteLine("LINK/LOCATE RUN COMPLETE.  0 WARNING(S),  1 ERROR(S)")
                Return 2
            End If
            File.Copy(ihx, target, True)
            Dim map As String = Path.Combine(work, "linked.map")
            If File.Exists(map) Then File.Copy(map, Path.ChangeExtension(target, ".map"), True)
            Console.WriteLine("LINK/LOCATE RUN COMPLETE.  0 WARNING(S),  0 ERROR(S)")
            Return 0
        Finally
            Directory.Delete(work, True)
        End Try
    End Function

    ''' <summary>
    ''' objtohex: reads the image's Intel hex records, checks each checksum and writes the data
    ''' records again with an end record to the .hex file beside it.
    ''' </summary>
    Private Function ObjToHex(args As String()) As Integer
        Console.WriteLine("OBJECT TO HEX FILE CONVERTER (stand-in)")
        If args.Length = 0 Then
            Console.WriteLine("*** error C1: no input file")
            Return 2
        End If
        Dim source As String = Path.GetFullPath(args(0))
        If Not File.Exists(source) Then
            Console.WriteLine("*** error C2: cannot open file {0}", source)
            Return 2
        End If
        Dim output As New List(Of String)
        For Each record As String In File.ReadAllLines(source)
            Dim r As String = record.Trim()
            If r.Length = 0 Then Continue For
            If Not r.StartsWith(":") OrElse r.Length < 11 OrElse (r.Length - 1) Mod 2 <> 0 Then
                Console.WriteLine("*** error C3: no hex record: {0}", r)
                Return 2
            End If
            Dim sum As Integer = 0
            For i As Integer = 1 To r.Length - 2 Step 2
                sum += Convert.ToInt32(r.Substring(i, 2), 16)
            Next
            If (sum And &HFF) <> 0 Then
                Console.WriteLine("*** error C4: checksum error: {0}", r)
                Return 2
            End If
            Dim type As String = r.Substring(7, 2)
            If type = "00" Then output.Add(r.ToUpperInvariant())
        Next
        output.Add(":00000001FF")
        Dim target As String = Path.ChangeExtension(source, ".hex")
        File.WriteAllLines(target, output.ToArray())
        Console.WriteLine("GENERATING INTEL HEX FILE: {0}", target)
        Return 0
    End Function

End Module

