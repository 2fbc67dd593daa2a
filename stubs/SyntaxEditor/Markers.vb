' Stand-in for the namespaces ActiproSoftware.Shared, ActiproSoftware.Shared.UI and
' ActiproSoftware.ProductLicensing of the ActiproSoftware.SyntaxEditor editor control. The IDE
' imports them but uses none of their members; a namespace exists only while it holds a type, so
' each holds one internal marker.

Namespace ActiproSoftware.Shared
    Friend NotInheritable Class NamespaceMarker
        Private Sub New()
        End Sub
    End Class
End Namespace

Namespace ActiproSoftware.Shared.UI
    Friend NotInheritable Class NamespaceMarker
        Private Sub New()
        End Sub
    End Class
End Namespace

Namespace ActiproSoftware.ProductLicensing
    Friend NotInheritable Class NamespaceMarker
        Private Sub New()
        End Sub
    End Class
End Namespace
