''' <summary>
''' Elements are untyped Object. Count, CopyTo and enumeration come from ICollection.
''' </summary>
Public Interface ISet
    Inherits System.Collections.ICollection

    Sub Add(ByVal obj As Object)

    Sub Clear()

    Function Contains(ByVal obj As Object) As Boolean

    Sub Remove(ByVal obj As Object)

End Interface
