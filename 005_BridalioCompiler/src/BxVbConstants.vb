''' <summary>
''' Character constants the escape handling of string literals uses besides Visual Basic's own.
''' </summary>
Friend Module BxVbConstants

    ''' <summary>
    ''' The alert (bell) character, escape sequence \a.
    ''' </summary>
    Friend Const vbAlert As String = ChrW(7)

End Module
