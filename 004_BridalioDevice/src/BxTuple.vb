''' <summary>
''' Two values carried together, read back as Item1 and Item2.
''' </summary>
Public Class BxTuple(Of T1, T2)
    Private ReadOnly _item1 As T1
    Private ReadOnly _item2 As T2

    Public Sub New(item1 As T1, item2 As T2)
        _item1 = item1
        _item2 = item2
    End Sub

    Public ReadOnly Property Item1 As T1
        Get
            Return _item1
        End Get
    End Property

    Public ReadOnly Property Item2 As T2
        Get
            Return _item2
        End Get
    End Property
End Class
