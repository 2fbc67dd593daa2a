Namespace Bridalio.Driver.Setup

    ''' <summary>
    ''' Start of the driver setup: /S installs without a window through DriverInstaller.RunSilent and
    ''' exits with its code (0, 3010 or 1); any other command line shows the wizard.
    ''' </summary>
    Module Program
        Function Main(args As String()) As Integer
            If args.Any(Function(a) a.Equals("/S", StringComparison.OrdinalIgnoreCase)) Then Return DriverInstaller.RunSilent()
            Application.EnableVisualStyles()
            Application.Run(New HardwareHelperGUI())
            Return 0
        End Function
    End Module
End Namespace
