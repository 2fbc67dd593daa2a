Namespace My
    ''' <summary>
    ''' Fixed texts of the assembler library: the include folders below the library's folder (the
    ''' same three folders the IDE searches below its program folder) and argument texts.
    ''' </summary>
    Friend NotInheritable Class StaticStrings
        Private Sub New()
        End Sub

        Friend NotInheritable Class AssemblerLibApp
            Private Sub New()
            End Sub

            Friend NotInheritable Class BxAssemblerSearchDirs
                Private Sub New()
                End Sub

                Public Const Directory1 As String = "Assembler"
                Public Const Directory2 As String = "LibMCS51"
                Public Const Directory3 As String = "Modules"
                Public Const GetAbsolutPath_argumentNullException As String = "theIncludeFilename"
                Public Const GetAbsolutPath_filenameNotFound As String = "{0}"
            End Class
        End Class
    End Class

    ''' <summary>
    ''' Argument texts of the assembler library.
    ''' </summary>
    Friend NotInheritable Class Strings
        Private Sub New()
        End Sub

        Friend NotInheritable Class [Global]
            Private Sub New()
            End Sub

            Public Const tokenNotValid As String = "aToken"
        End Class
    End Class
End Namespace
