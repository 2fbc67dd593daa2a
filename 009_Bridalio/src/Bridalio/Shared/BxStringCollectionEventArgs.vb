Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Drawing.Design

Namespace Bridalio.Shared
Public Class BxStringCollectionEventArgs
    Inherits EventArgs

    Private _data As ReadOnlyCollection(Of String)


    Public ReadOnly Property Data() As ReadOnlyCollection(Of String)
        Get
            Return _data
        End Get
    End Property

    Public Sub New(ByVal data As IList(Of String))
        ' This wraps the caller's list without copying it, so later changes to that list show
        ' through Data. Nothing throws ArgumentNullException.
        Me._data = New ReadOnlyCollection(Of String)(data)
    End Sub

End Class
End Namespace
