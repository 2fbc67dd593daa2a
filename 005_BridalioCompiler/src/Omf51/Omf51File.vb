Imports System.Collections.ObjectModel

Namespace Omf51.Nodes

    ''' <summary>
    ''' A library (.l51): its modules, written with the library header, module names, module
    ''' locations and dictionary records.
    ''' </summary>
    Public Class Omf51Library
        Inherits Omf51Node

        Private ReadOnly m_modules As New Collection(Of Omf51Module)

        Public Sub New()
            MyBase.New()
        End Sub

        Public ReadOnly Property Modules() As Collection(Of Omf51Module)
            Get
                Return m_modules
            End Get
        End Property

        ''' <summary>
        ''' Header (2CH) with the module count and the location of the names record, the modules,
        ''' the module names (28H), their locations (26H) and the dictionary of their public names
        ''' (2AH). Locations are given as block (128 bytes) and byte number.
        ''' </summary>
        Friend Overrides Sub WriteTo(ByVal writer As OMF51Writer)
            Dim images As New List(Of Byte())
            For Each m As Omf51Module In m_modules
                Using ms As New IO.MemoryStream
                    Using moduleWriter As New OMF51Writer(ms, True)
                        moduleWriter.SerializeOmfNode(m)
                    End Using
                    images.Add(ms.ToArray())
                End Using
            Next

            Dim start As Long = writer.Position
            Dim position As Long = start + OMF51Writer.LibraryHeaderRecordLength
            Dim locations As New List(Of Long)
            For Each image As Byte() In images
                locations.Add(position)
                position += image.Length
            Next

            writer.WriteLibraryHeaderRecord(m_modules.Count, position)
            For Each image As Byte() In images
                writer.WriteRaw(image)
            Next

            Dim names As New List(Of String)
            For Each m As Omf51Module In m_modules
                names.Add(m.Name)
            Next
            writer.WriteLibraryModuleNames(names.ToArray())

            Dim rec As New Omf51RecordBuilder
            For Each l As Long In locations
                rec.WriteWord(CInt(l \ 128))
                rec.WriteByte(CByte(l Mod 128))
            Next
            writer.WriteRecord(Omf51RecordType.LibraryModuleLocations, rec)

            rec = New Omf51RecordBuilder
            For Each m As Omf51Module In m_modules
                For Each p As Omf51PublicSymbolItem In m.PublicSymbols
                    rec.WriteName(p.Name)
                Next
                rec.WriteByte(0)
            Next
            writer.WriteRecord(Omf51RecordType.LibraryDictionary, rec)
        End Sub

    End Class

    ''' <summary>
    ''' The content of an OMF-51 file: the modules of an object file, or a library.
    ''' </summary>
    Public Class Omf51File

        Private ReadOnly m_modules As New List(Of Omf51Module)

        Public Property Path As String
        Public Property Library As Omf51Library

        Public Sub New()
        End Sub

        Public ReadOnly Property IsLibrary() As Boolean
            Get
                Return Library IsNot Nothing
            End Get
        End Property

        Friend ReadOnly Property Modules() As List(Of Omf51Module)
            Get
                Return m_modules
            End Get
        End Property

        ''' <summary>
        ''' The modules of the file in file order: those of the library for a library.
        ''' </summary>
        Public Function GetAllModules() As Omf51Module()
            If IsLibrary Then
                Dim result As New List(Of Omf51Module)(Library.Modules)
                Return result.ToArray()
            End If
            Return m_modules.ToArray()
        End Function

    End Class

End Namespace
