Namespace Bridalio.Progstudio

    ''' <summary>The start of the IDE: shows the main window until it is closed.</summary>
    Friend Module Program

        <STAThread()>
        Friend Sub Main()
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            Application.Run(New BxProgStudio())
        End Sub

    End Module

End Namespace
