Imports Bridalio.Progstudio
Imports Mcs51.Opcodes.StackReturnBase
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.Ret
Friend Class Ret2 : Inherits StackReturnBase2
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, code, cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        ' The counter is replaced outright rather than advanced, so nothing follows this call.
        PopReturnAddress()
    End Sub
End Class
End Namespace
