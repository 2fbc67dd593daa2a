' Stands in for the product setup that 006's updater (BxUpdater) downloads and runs: it installs
' a new version of the product file and exits 0. The product file it installs is this program's own
' file, which carries the product name and version it was built with (-p:Version=...). It replaces
' every program in the install folder whose version resource names the same product (an older build
' of this project copied there under the product file's name). The install folder is the first
' argument, else the folder the setup lies in (the updater downloads it next to itself).
' Exit codes: 0 installed, 1 no installed product found, 2 install failed.
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection

Module Program

    Function Main(args As String()) As Integer
        Dim self As String = Assembly.GetEntryAssembly().Location
        Dim own As FileVersionInfo = FileVersionInfo.GetVersionInfo(self)
        Dim folder As String = If(args.Length > 0, args(0), Path.GetDirectoryName(self))
        Dim installed As Integer = 0
        Try
            For Each file As String In Directory.GetFiles(folder, "*.exe")
                If String.Equals(Path.GetFullPath(file), Path.GetFullPath(self), StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim info As FileVersionInfo = FileVersionInfo.GetVersionInfo(file)
                If info.ProductName = own.ProductName Then
                    IO.File.Copy(self, file, True)
                    Console.WriteLine("setup: {0} {1} -> {2}", info.ProductVersion, own.ProductVersion, file)
                    installed += 1
                End If
            Next
        Catch ex As Exception
            Console.Error.WriteLine("setup failed: " & ex.Message)
            Return 2
        End Try
        If installed = 0 Then
            Console.Error.WriteLine("setup: no installed {0} in {1}", own.ProductName, folder)
            Return 1
        End If
        Return 0
    End Function
End Module
