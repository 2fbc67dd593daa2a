Option Strict On
Option Explicit On

Imports System.Xml.XPath

Namespace BreakpointLists
Friend Class BreakpointList2
    Inherits List(Of Bridalio.Progstudio.BxBreakpoint)
    Implements Bridalio.Progstudio.BxBreakpoints
    Public Sub New(ByVal pStudio As Bridalio.Progstudio.BxProgStudio)
        ' Every breakpoint added gets this owner, so it is required.
        If pStudio Is Nothing Then Throw New ArgumentNullException("owner")
        myOwner = pStudio
    End Sub
    ''' <summary>
    ''' Returns the list itself so that Add calls can be chained.
    ''' </summary>
    Private Function BxBreakpoints_Add(ByVal sourceFile As String, ByVal symbol As String _
        , ByVal virtualLine As Integer _
        , ByVal realLine As Integer, ByVal disAsmInstruction As String _
        , ByVal condtype As Bridalio.Progstudio.BxBreakpointConditionType _
        , ByVal condition As String, ByVal hitcount As Integer _
        , ByVal msg As String, ByVal cmdline As Integer, ByVal hitcounttype As Bridalio.Progstudio.BxHitCountType) As Bridalio.Progstudio.BxBreakpoints Implements Bridalio.Progstudio.BxBreakpoints.Add
        ' There is no duplicate check, so the same file and line can be stored twice.
        Me.Add(New Bridalio.Progstudio.BxBreakpoint(myOwner, Me, sourceFile, symbol, virtualLine, realLine, disAsmInstruction, condtype, condition, hitcount, msg, cmdline, hitcounttype))
        Return Me
    End Function
    Private ReadOnly myOwner As Bridalio.Progstudio.BxProgStudio
End Class
End Namespace
