Namespace Bridalio.MCS51.Assembler
''' <summary>
''' Passes the assembler output to completion handlers; it is fixed at construction.
''' </summary>
Public Class AssemblerCompleteEventArgs
    Inherits EventArgs

    Private mOutput As MCS51AssemblerOutput

    Public ReadOnly Property Output() As MCS51AssemblerOutput
        Get
            Return Me.mOutput
        End Get
    End Property

    Public Sub New(ByVal output As MCS51AssemblerOutput)
        Me.mOutput = output
    End Sub
End Class
End Namespace
