Public Class BxAppInfo

    Public Property Major As Integer
    Public Property Minor As Integer
    Public Property Build As Integer
    Public Property Revision As Integer
    Public Property ProductName As String
    Public Property ProductVersionDisplayString As String

    ''' <summary>
    ''' Copies the product version parts, not the file version parts. ProductName and the display
    ''' string can be Nothing when the file has no version resource.
    ''' </summary>
    Public Sub New(fvi As FileVersionInfo)
        Major = fvi.ProductMajorPart
        Minor = fvi.ProductMinorPart
        Revision = fvi.ProductBuildPart
        Build = fvi.ProductPrivatePart
        ProductName = fvi.ProductName
        ProductVersionDisplayString = fvi.ProductVersion
    End Sub
End Class
