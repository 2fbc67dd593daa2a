Namespace My.Resources

    ''' <summary>
    ''' The string resources of the source editor that the designer file of the resources does not
    ''' list: the outlining keys of the assembler parser and the key of the debugger's arrow.
    ''' </summary>
    Partial Friend Module Resources

        Friend ReadOnly Property SourceEditorDSEGOutLineNodeKey() As String
            Get
                Return ResourceManager.GetString("SourceEditorDSEGOutLineNodeKey", Culture)
            End Get
        End Property

        Friend ReadOnly Property SourceEditorLABELOutLineNodeKey() As String
            Get
                Return ResourceManager.GetString("SourceEditorLABELOutLineNodeKey", Culture)
            End Get
        End Property

        Friend ReadOnly Property SourceEditorPROCOutLineNodeKey() As String
            Get
                Return ResourceManager.GetString("SourceEditorPROCOutLineNodeKey", Culture)
            End Get
        End Property

        Friend ReadOnly Property SourceEditorDebugArrowImageKey() As String
            Get
                Return ResourceManager.GetString("SourceEditorDebugArrowImageKey", Culture)
            End Get
        End Property

    End Module

End Namespace
