Public Enum BxRichtextEditorFlagState As Int32
    None = 0
    [True] = 1
    ''' <summary>
    ''' False evaluates to 2, not 0, so it stays distinct from None.
    ''' </summary>
    [False] = [True] << 1
End Enum
