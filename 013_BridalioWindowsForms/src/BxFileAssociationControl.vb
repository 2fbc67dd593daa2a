Imports System.ComponentModel
Imports Bridalio.Shared
Imports Microsoft.Win32

''' <summary>
''' Lists file types that the program can open, each with a check box: ticked types are associated
''' with the program. SendModificationsToRegistry writes the changes to the current user's file
''' classes (Software\Classes): the type's name, icon and open command for a ticked type, and
''' removes the association of an unticked type that pointed at this program.
''' </summary>
Public Class BxFileAssociationControl
    Inherits UserControl

    Private Const ClassesKey As String = "Software\Classes"

    Private ReadOnly myList As New CheckedListBox() With {.Dock = DockStyle.Fill, .CheckOnClick = True, .IntegralHeight = False}
    Private ReadOnly myAssociations As New List(Of BxFileAssociation)

    Public Sub New()
        MyBase.New()
        Controls.Add(myList)
    End Sub

    ''' <summary>Name of the program the types open with.</summary>
    <DefaultValue("")>
    Public Property ApplicationName As String = ""

    ''' <summary>Path of the program the types open with.</summary>
    <DefaultValue("")>
    Public Property ApplicationPath As String = ""

    ''' <summary>
    ''' Adds a file type. It starts ticked when the registry already associates it with the type
    ''' name this association writes, or when it is marked enabled.
    ''' </summary>
    Public Sub AddFileExtension(association As BxFileAssociation)
        myAssociations.Add(association)
        Dim registered As Boolean = IsRegistered(association)
        association.AssociateFileEnabled = association.AssociateFileEnabled OrElse registered
        myList.Items.Add(association.FileExtension & "  (" & association.RegistryFileTypeName & ")", association.AssociateFileEnabled)
    End Sub

    Private Shared Function IsRegistered(association As BxFileAssociation) As Boolean
        Try
            Using key = Registry.CurrentUser.OpenSubKey(ClassesKey & "\" & association.FileExtension)
                Return key IsNot Nothing AndAlso String.Equals(TryCast(key.GetValue(""), String), association.RegistryFileTypeName, StringComparison.OrdinalIgnoreCase)
            End Using
        Catch ex As System.Security.SecurityException
            Return False
        End Try
    End Function

    ''' <summary>Writes the ticked and unticked types to the registry.</summary>
    Public Sub SendModificationsToRegistry()
        For i As Integer = 0 To myAssociations.Count - 1
            Dim association = myAssociations(i)
            Dim wanted As Boolean = myList.GetItemChecked(i)
            association.AssociateFileEnabled = wanted
            If wanted Then
                Using ext = Registry.CurrentUser.CreateSubKey(ClassesKey & "\" & association.FileExtension)
                    ext.SetValue("", association.RegistryFileTypeName)
                End Using
                Using type = Registry.CurrentUser.CreateSubKey(ClassesKey & "\" & association.RegistryFileTypeName)
                    type.SetValue("", association.RegistryFileTypeName)
                    If Not String.IsNullOrEmpty(association.IconFilePath) Then
                        Using icon = type.CreateSubKey("DefaultIcon")
                            icon.SetValue("", association.IconFilePath)
                        End Using
                    End If
                    Using command = type.CreateSubKey("shell\open\command")
                        command.SetValue("", """" & association.ApplicationFilePath & """ ""%1""")
                    End Using
                End Using
            ElseIf IsRegistered(association) Then
                Registry.CurrentUser.DeleteSubKeyTree(ClassesKey & "\" & association.FileExtension, False)
            End If
        Next
    End Sub
End Class
