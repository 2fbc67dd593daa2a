Namespace My.Resources

    ''' <summary>
    ''' The texts and names the build reads from the program's resources: file names and
    ''' extensions of the build outputs and the build messages.
    ''' </summary>
    Friend Module BuildResources

        ''' <summary>Base name of the output files of an assembler build (output.hex, ...).</summary>
        Friend ReadOnly Property MakroNameOfOutputFile As String
            Get
                Return "output"
            End Get
        End Property

        ''' <summary>Name of the file Keil's linker writes into the Out folder.</summary>
        Friend ReadOnly Property MergedBinary As String
            Get
                Return "merged"
            End Get
        End Property

        Friend ReadOnly Property GlobalLabelsFileName As String
            Get
                Return "GlobalLabels.txt"
            End Get
        End Property

        Friend ReadOnly Property SymbolName As String
            Get
                Return "Symbol"
            End Get
        End Property

        Friend ReadOnly Property SymbolValue As String
            Get
                Return "Value"
            End Get
        End Property

        Friend ReadOnly Property SourceFileExtC As String
            Get
                Return ".c"
            End Get
        End Property

        Friend ReadOnly Property ObjectFileExt As String
            Get
                Return ".o51"
            End Get
        End Property

        ''' <summary>Extension of the preprocessor output, as the compile strategy lists it.</summary>
        Friend ReadOnly Property PreprozessorExt As String
            Get
                Return ".exp"
            End Get
        End Property

        Friend ReadOnly Property BuildRunForAllSystems As String
            Get
                Return "Build started."
            End Get
        End Property

        Friend ReadOnly Property BuildsucceededInX0seconds As String
            Get
                Return "Build succeeded in {0} seconds."
            End Get
        End Property

        Friend ReadOnly Property BuildFailedInX0seconds As String
            Get
                Return "Build failed in {0} seconds."
            End Get
        End Property

        Friend ReadOnly Property Software_DefaultAssemblerError As String
            Get
                Return "The assembler returned no result."
            End Get
        End Property

        Friend ReadOnly Property FileNotFound As String
            Get
                Return "File not found."
            End Get
        End Property

        Friend ReadOnly Property CompileFile As String
            Get
                Return "Compiling "
            End Get
        End Property

        Friend ReadOnly Property CompileCompletedInMs As String
            Get
                Return "Compiled: preprocessor {0} ms, parser {1} ms, syntax tree {2} ms, output {3} ms."
            End Get
        End Property

        Friend ReadOnly Property ParamFileNotExist As String
            Get
                Return "The file {0} does not exist."
            End Get
        End Property

        ''' <summary>Appended to a compiler message: the message number.</summary>
        Friend ReadOnly Property FehlerID As String
            Get
                Return " (C{0})"
            End Get
        End Property

    End Module

    ''' <summary>Messages of the project manager.</summary>
    Friend NotInheritable Class Messages

        Private Sub New()
        End Sub

        Friend Shared ReadOnly Property ErrorProjectOfProjectManagerIsNothing As String
            Get
                Return "The project manager holds no project."
            End Get
        End Property

    End Class

    ''' <summary>Fixed names the windows of the build use.</summary>
    Friend NotInheritable Class Strings

        Private Sub New()
        End Sub

        ''' <summary>Font of the output window.</summary>
        Friend Shared ReadOnly Property FONT_NAME_LOGFILE As String
            Get
                Return "Courier New"
            End Get
        End Property

    End Class

End Namespace
