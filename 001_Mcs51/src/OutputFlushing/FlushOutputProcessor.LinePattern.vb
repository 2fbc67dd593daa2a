Imports System.Text.RegularExpressions
Imports Bridalio.MCS51.Assembler

Namespace OutputFlushing
''' <summary>
''' Lines holding nothing but white space or a comment.
''' </summary>
Partial Friend Class FlushOutputProcessor

    Public Sub New(ByVal pp As BxPreprocessor)
        MyBase.New("^\s*(;.*)?$")
        If pp Is Nothing Then Throw New ArgumentNullException(NameOf(pp))
        mPP = pp
    End Sub
End Class
End Namespace
