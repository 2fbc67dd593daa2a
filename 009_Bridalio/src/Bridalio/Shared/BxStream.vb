Imports System.IO

Namespace Bridalio.[Shared]

    ''' <summary>
    ''' A stream that can also write one byte value many times over at the current position.
    ''' </summary>
    Public MustInherit Class BxStream
        Inherits Stream

        ''' <summary>
        ''' Writes count copies of value at the current position and moves the position past them.
        ''' </summary>
        Public MustOverride Overloads Sub Write(ByVal value As Byte, ByVal count As Long)

    End Class

End Namespace
