Partial Public Class BxLinker

    ''' <summary>
    ''' Reads every input file of the configuration, in the order given: the modules of an object
    ''' file, or all modules of a library.
    ''' </summary>
    Private Sub ReadInputModules()
        For Each inputFile As System.IO.FileInfo In m_config.InputFiles
            m_moduleList.AddRange(inputFile)
        Next
    End Sub

End Class
