Namespace Bridalio.Shared
''' <summary>
''' Holds the association settings only. Nothing in this class writes to the registry.
''' </summary>
Public Class BxFileAssociation
    Private mFileExtension As String
    Private mRegistryFileTypeName As String
    Private mAssociateFileEnabled As Boolean
    Private mApplicationName As String

    Private mApplicationFilePath As String
    Private mIconFilePath As String

    Public Sub New(FileExtension As String, Enabled As Boolean, ApplicationName As String, ApplicationFilePath As String, IconPath As String, Optional RegistryFileTypeName As String = "")
        mFileExtension = FileExtension
        mRegistryFileTypeName = RegistryFileTypeName
        mAssociateFileEnabled = Enabled
        mApplicationName = ApplicationName
        mApplicationFilePath = ApplicationFilePath
        mIconFilePath = IconPath

        ' A null or empty name is derived from the other values. For example, "App" and ".bin"
        ' give "App .bin file", using the extension exactly as passed.
        If String.IsNullOrEmpty(RegistryFileTypeName) Then
            mRegistryFileTypeName = ApplicationName & " " & FileExtension & " file"
        Else
            mRegistryFileTypeName = RegistryFileTypeName
        End If
    End Sub

    Public ReadOnly Property RegistryFileTypeName As String
        Get
            Return mRegistryFileTypeName
        End Get
    End Property
    ''' <summary>
    ''' Only this property and IconFilePath can change after construction.
    ''' </summary>
    Public Property AssociateFileEnabled As Boolean
        Get
            Return mAssociateFileEnabled
        End Get
        Set(value As Boolean)
            mAssociateFileEnabled = value
        End Set
    End Property

    Public ReadOnly Property FileExtension As String
        Get
            Return mFileExtension
        End Get
    End Property

    Public ReadOnly Property ApplicationName As String
        Get
            Return mApplicationName
        End Get
    End Property

    Public ReadOnly Property ApplicationFilePath As String
        Get
            Return mApplicationFilePath
        End Get
    End Property

    Public Property IconFilePath As String
        Get
            Return mIconFilePath
        End Get
        Set(value As String)
            mIconFilePath = value
        End Set
    End Property
End Class
End Namespace
