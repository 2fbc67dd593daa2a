Imports Bridalio.MCS51.Assembler

Namespace Errors2
    ''' <summary>
    ''' Raised for emulator-specific errors. It carries only a message and no inner exception.
    ''' </summary>
    Friend Class EmulatorException
        Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
