Namespace BranchKind
    ''' <summary>
    ''' How CodeGenerator.EncodeBranch patches a branch: one signed offset byte, or a 16-bit target
    ''' address written high byte first.
    ''' </summary>
    Friend Enum BranchKind
        Relative = 0
        Absolute = 1
    End Enum
End Namespace
