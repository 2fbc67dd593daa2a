' Stands in for the 8051 disassemblers D52 and dis8051, which cannot be had here, as the IDE's
' disassembler (BxDisassembler) runs them. The work is handed to Debian's dis51 (package dis51,
' found on PATH), which reads Intel hex on stdin and writes the assembler listing on stdout.
'   d52 [-m raw] "file"      disassembles the file (Intel hex, or raw bytes with -m raw or when
'                            the file holds no hex records) into "file" with extension .ASM,
'                            after the header mc51.asm beside the program.
'   dis8051 -c config.xml    reads input, output and header file names from the configuration
'                            (see mc51.xml) and writes the header followed by the listing.
' Code is followed from the entry points (address 0, and the interrupt vectors that hold bytes).
' The program picks its part by the name it was started under; exit code 0 on success, 2 on
' failure.
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Xml

Module Program

    Function Main(args As String()) As Integer
        Dim self As String = Assembly.GetEntryAssembly().Location.Replace("\"c, "/"c)
        Dim tool As String = Path.GetFileNameWithoutExtension(self).ToUpperInvariant()
        Try
            If tool = "DIS8051" Then Return Dis8051(args)
            Return D52(args)
        Catch ex As Exception
            Console.WriteLine("error: " & ex.Message)
            Return 2
        End Try
    End Function

    Private Function D52(args As String()) As Integer
        Console.WriteLine("D52 8052 disassembler (dis51 stand-in)")
        Dim raw As Boolean = False
        Dim input As String = Nothing
        Dim i As Integer = 0
        While i < args.Length
            If args(i) = "-m" AndAlso i + 1 < args.Length Then
                raw = String.Equals(args(i + 1), "raw", StringComparison.OrdinalIgnoreCase)
                i += 2
            Else
                input = args(i)
                i += 1
            End If
        End While
        If input Is Nothing OrElse Not File.Exists(input) Then
            Console.WriteLine("error: no input file")
            Return 2
        End If
        Dim data As Byte() = File.ReadAllBytes(input)
        Dim hex As String = If(raw OrElse Not IsIntelHex(data), ToIntelHex(data), File.ReadAllText(input))
        Dim listing As String = Disassemble(hex)
        If listing Is Nothing Then Return 2
        ' The listing starts with the header beside the program, as dis8051's does.
        Dim header As String = Path.Combine(Path.GetDirectoryName(Assembly.GetEntryAssembly().Location), "mc51.asm")
        If File.Exists(header) Then listing = File.ReadAllText(header) & listing
        Dim output As String = Path.ChangeExtension(input, ".ASM")
        File.WriteAllText(output, listing)
        Console.WriteLine("Disassembly written to " & output)
        Return 0
    End Function

    Private Function Dis8051(args As String()) As Integer
        Dim config As String = Nothing
        For i As Integer = 0 To args.Length - 2
            If args(i) = "-c" Then config = args(i + 1)
        Next
        If config Is Nothing OrElse Not File.Exists(config) Then
            Console.WriteLine("error: no configuration (-c file.xml)")
            Return 2
        End If
        Dim doc As New XmlDocument()
        doc.Load(config)
        Dim input As String = doc.SelectSingleNode("/dis8051/input").InnerText.Trim()
        Dim output As String = doc.SelectSingleNode("/dis8051/output").InnerText.Trim()
        Dim headerNode As XmlNode = doc.SelectSingleNode("/dis8051/header")
        Dim header As String = String.Empty
        If headerNode IsNot Nothing AndAlso File.Exists(headerNode.InnerText.Trim()) Then header = File.ReadAllText(headerNode.InnerText.Trim())
        Dim data As Byte() = File.ReadAllBytes(input)
        Dim hex As String = If(IsIntelHex(data), File.ReadAllText(input), ToIntelHex(data))
        Dim listing As String = Disassemble(hex)
        If listing Is Nothing Then Return 2
        File.WriteAllText(output, header & listing)
        Return 0
    End Function

    ''' <summary>True when the bytes are Intel hex records.</summary>
    Private Function IsIntelHex(data As Byte()) As Boolean
        Dim text As String = System.Text.Encoding.ASCII.GetString(data).Trim()
        If text.Length = 0 OrElse text(0) <> ":"c Then Return False
        For Each line As String In text.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            If Not System.Text.RegularExpressions.Regex.IsMatch(line.Trim(), "^:[0-9A-Fa-f]{10,}$") Then Return False
        Next
        Return True
    End Function

    ''' <summary>Intel hex records (16 bytes each) of raw bytes from address 0.</summary>
    Private Function ToIntelHex(data As Byte()) As String
        Dim sb As New System.Text.StringBuilder()
        For address As Integer = 0 To Math.Min(data.Length, 65536) - 1 Step 16
            Dim count As Integer = Math.Min(16, data.Length - address)
            Dim sum As Integer = count + (address >> 8) + (address And &HFF)
            sb.Append(":"c).Append(count.ToString("X2")).Append(address.ToString("X4")).Append("00")
            For j As Integer = 0 To count - 1
                sb.Append(data(address + j).ToString("X2"))
                sum += data(address + j)
            Next
            sb.Append(((-sum) And &HFF).ToString("X2")).Append(ControlChars.Lf)
        Next
        sb.Append(":00000001FF").Append(ControlChars.Lf)
        Return sb.ToString()
    End Function

    ''' <summary>The dis51 listing of the hex text; Nothing when dis51 fails.</summary>
    Private Function Disassemble(hex As String) As String
        Dim entries As New List(Of String)({"0"})
        Dim used As New HashSet(Of Integer)
        For Each line As String In hex.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            Dim r As String = line.Trim()
            If r.Length >= 11 AndAlso r.Substring(7, 2) = "00" Then
                Dim count As Integer = Convert.ToInt32(r.Substring(1, 2), 16)
                Dim address As Integer = Convert.ToInt32(r.Substring(3, 4), 16)
                For k As Integer = 0 To count - 1
                    used.Add(address + k)
                Next
            End If
        Next
        For Each vector As Integer In New Integer() {&H3, &HB, &H13, &H1B, &H23, &H2B}
            If used.Contains(vector) Then entries.Add(vector.ToString())
        Next
        Dim info As New ProcessStartInfo("dis51", String.Join(" ", entries))
        info.UseShellExecute = False
        info.RedirectStandardInput = True
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        Using p As Process = Process.Start(info)
            p.StandardInput.Write(hex.Replace(ControlChars.CrLf, ControlChars.Lf))
            p.StandardInput.Close()
            Dim listing As String = p.StandardOutput.ReadToEnd()
            Dim err As String = p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 OrElse listing.Trim().Length = 0 Then
                Console.WriteLine("dis51 failed: " & err.Trim())
                Return Nothing
            End If
            Return listing
        End Using
    End Function

End Module
