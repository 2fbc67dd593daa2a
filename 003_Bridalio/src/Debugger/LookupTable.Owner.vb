Namespace Bridalio.Progstudio

    Partial Public Class LookupTable

        ''' <summary>
        ''' The IDE whose last build output the table binds breakpoint indicators against.
        ''' </summary>
        Private ProgstudioApplication As BxProgStudio

    End Class

End Namespace
