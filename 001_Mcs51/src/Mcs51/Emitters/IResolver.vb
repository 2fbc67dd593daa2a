Imports Conditions

Namespace Mcs51.Emitters
    ''' <summary>
    ''' Maps one compare condition to the branch fixup returned for it.
    ''' </summary>
    Friend Interface IResolver
        Function Resolve(ByVal condition As CompareCondition) As BranchFixup
    End Interface
End Namespace
