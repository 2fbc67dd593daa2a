Imports Microsoft.Win32
Imports Bridalio.Shared

Namespace Bridalio.Progstudio

    ''' <summary>The IDE's entries in the registry of the current user.</summary>
    Public NotInheritable Class BxRegistry

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Registers the file extension to open with the application (or removes the
        ''' registration when the association is not enabled), under Software\Classes of the
        ''' current user.
        ''' </summary>
        Public Shared Sub AddFileAssociation(ByVal association As BxFileAssociation)
            Using classes As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes")
                If Not association.AssociateFileEnabled Then
                    classes.DeleteSubKeyTree(association.FileExtension, False)
                    classes.DeleteSubKeyTree(association.RegistryFileTypeName, False)
                    Return
                End If
                Using ext As RegistryKey = classes.CreateSubKey(association.FileExtension)
                    ext.SetValue("", association.RegistryFileTypeName)
                End Using
                Using type As RegistryKey = classes.CreateSubKey(association.RegistryFileTypeName)
                    type.SetValue("", association.RegistryFileTypeName)
                    Using icon As RegistryKey = type.CreateSubKey("DefaultIcon")
                        icon.SetValue("", association.IconFilePath)
                    End Using
                    Using command As RegistryKey = type.CreateSubKey("shell\open\command")
                        command.SetValue("", String.Format("""{0}"" ""%1""", association.ApplicationFilePath))
                    End Using
                End Using
            End Using
        End Sub

    End Class

    ''' <summary>
    ''' A dock renderer that can draw the document tab strips with a lock, for read-only
    ''' documents.
    ''' </summary>
    Public Interface IProgStudioRendererAddons
        Property DrawDocumentsTabStripsWithLock As Boolean
    End Interface

End Namespace
