Imports System.IO
Imports System.Text
Imports Bridalio.Compiler.Omf51.Nodes

Namespace Omf51

    ''' <summary>
    ''' Reads OMF-51 object files and libraries into module trees. Records the compiler does not
    ''' use are skipped; a record with a wrong checksum throws.
    ''' </summary>
    Public Class Omf51Reader

        Private ReadOnly m_data As Byte()
        Private m_pos As Integer
        Private m_recordEnd As Integer

        Private Sub New(ByVal data As Byte())
            m_data = data
        End Sub

        Public Shared Function LoadOmf51(ByVal path As String) As Omf51File
            If path Is Nothing Then Throw New ArgumentNullException("path")
            Dim reader As New Omf51Reader(File.ReadAllBytes(path))
            Dim result As Omf51File = reader.Read()
            result.Path = path
            Return result
        End Function

        Private Function GetByte() As Byte
            If m_pos >= m_recordEnd Then Throw New InvalidDataException("Record too short")
            Dim b As Byte = m_data(m_pos)
            m_pos += 1
            Return b
        End Function

        Private Function GetWord() As Integer
            Dim lo As Integer = GetByte()
            Return lo Or (CInt(GetByte()) << 8)
        End Function

        Private Function GetDWord() As Integer
            Dim lo As Integer = GetWord()
            Return lo Or (GetWord() << 16)
        End Function

        Private Function GetName() As String
            Dim length As Integer = GetByte()
            If m_pos + length > m_recordEnd Then Throw New InvalidDataException("Name beyond record end")
            Dim s As String = Encoding.ASCII.GetString(m_data, m_pos, length)
            m_pos += length
            Return s
        End Function

        Private Function GetLongName() As String
            Dim length As Integer = GetWord()
            If m_pos + length > m_recordEnd Then Throw New InvalidDataException("Name beyond record end")
            Dim s As String = Encoding.UTF8.GetString(m_data, m_pos, length)
            m_pos += length
            Return s
        End Function

        Private ReadOnly Property AtRecordEnd() As Boolean
            Get
                Return m_pos >= m_recordEnd
            End Get
        End Property

        Private Function Read() As Omf51File
            Dim result As New Omf51File
            Dim current As Omf51Module = Nothing
            Dim scopes As New Stack(Of Omf51Scope)
            Dim lastNodeOwner As Omf51Node = Nothing

            m_pos = 0
            While m_pos < m_data.Length
                If m_pos + 3 > m_data.Length Then Throw New InvalidDataException("Truncated record")
                Dim type As Byte = m_data(m_pos)
                Dim length As Integer = m_data(m_pos + 1) Or (CInt(m_data(m_pos + 2)) << 8)
                Dim contentStart As Integer = m_pos + 3
                If length < 1 OrElse contentStart + length > m_data.Length Then Throw New InvalidDataException("Truncated record")
                Dim sum As Integer = 0
                For i As Integer = m_pos To contentStart + length - 1
                    sum += m_data(i)
                Next
                If (sum And &HFF) <> 0 Then Throw New InvalidDataException("Checksum error in record at " & m_pos.ToString())
                m_pos = contentStart
                m_recordEnd = contentStart + length - 1

                Dim owner As Omf51Node = Nothing
                If scopes.Count > 0 Then
                    owner = scopes.Peek()
                ElseIf current IsNot Nothing Then
                    owner = current.ModulScope
                End If

                Select Case CType(type, Omf51RecordType)
                    Case Omf51RecordType.LibraryHeader
                        result.Library = New Omf51Library

                    Case Omf51RecordType.ModuleHeader
                        Dim name As String = GetName()
                        Dim creator As Omf51Creator = CType(GetByte(), Omf51Creator)
                        current = New Omf51Module(creator, name, Nothing, Nothing)
                        scopes.Clear()

                    Case Omf51RecordType.ModuleEnd
                        If current IsNot Nothing Then
                            GetName()
                            GetWord()
                            current.RegisterMask = GetByte()
                            If result.IsLibrary Then
                                result.Library.Modules.Add(current)
                            Else
                                result.Modules.Add(current)
                            End If
                        End If
                        current = Nothing
                        scopes.Clear()

                    Case Omf51RecordType.SegmentDefinitions
                        While Not AtRecordEnd
                            Dim s As New Omf51SegmentItem
                            s.ID = GetByte()
                            s.SetInfoByte(GetByte())
                            s.Relocation = CType(GetByte(), Omf51RelocationType)
                            s.MemoryTyp = CType(GetByte(), Omf51SegmentMemoryType)
                            s.Offset = CUShort(GetWord())
                            s.Size = GetWord()
                            s.Name = GetName()
                            current.Segments.Add(s)
                        End While

                    Case Omf51RecordType.PublicDefinitions
                        While Not AtRecordEnd
                            Dim p As New Omf51PublicSymbolItem
                            p.ForeignID = GetByte()
                            p.SetInfo(Omf51SymbolInfo.FromByte(GetByte()))
                            p.Offset = GetWord()
                            GetByte()
                            p.Name = GetName()
                            current.PublicSymbols.Add(p)
                        End While

                    Case Omf51RecordType.ExternalDefinitions
                        While Not AtRecordEnd
                            GetByte()
                            Dim id As Integer = GetByte()
                            Dim info As Omf51SymbolInfo = Omf51SymbolInfo.FromByte(GetByte())
                            GetByte()
                            current.ExternSymbols.Add(New Omf51ExternSymbolItem(id, GetName(), info))
                        End While

                    Case Omf51RecordType.BxFileLookup
                        While Not AtRecordEnd
                            current.FileLookup.Add(GetLongName())
                        End While

                    Case Omf51RecordType.ScopeDefinition
                        Dim blockType As Integer = GetByte()
                        Dim name As String = GetName()
                        If blockType <= 2 Then
                            Dim scope As Omf51Scope
                            If scopes.Count = 0 AndAlso blockType = Omf51ScopeType.Unit Then
                                scope = current.ModulScope
                                scope.Name = name
                            Else
                                scope = New Omf51Scope(name, CType(blockType, Omf51ScopeType), scopes.Count)
                                owner.SubNodes.Add(scope)
                            End If
                            scopes.Push(scope)
                        ElseIf scopes.Count > 0 Then
                            scopes.Pop()
                        End If

                    Case Omf51RecordType.DebugItems
                        Dim defType As Omf51DebugTyp = CType(GetByte(), Omf51DebugTyp)
                        If defType = Omf51DebugTyp.Omf51LineNumbers Then
                            Dim dbg As New Omf51Debug(defType)
                            While Not AtRecordEnd
                                Dim segmentID As Integer = GetByte()
                                Dim offset As Integer = GetWord()
                                dbg.SubNodes.Add(New Omf51DebugRecordElementSourcePosition(segmentID, CUShort(offset), GetWord()))
                            End While
                            owner.SubNodes.Add(dbg)
                        Else
                            Dim scope As Omf51Scope = TryCast(owner, Omf51Scope)
                            While Not AtRecordEnd
                                Dim sym As New BxOmf51DebugSymbol
                                sym.ForeignID = GetByte()
                                sym.Info = Omf51SymbolInfo.FromByte(GetByte())
                                sym.Offset = GetWord()
                                sym.TypeIndex = CType(GetByte(), DebugType)
                                sym.Name = GetName()
                                If scope IsNot Nothing Then scope.DebugSymbols.Add(sym)
                            End While
                        End If

                    Case Omf51RecordType.Content
                        Dim segmentID As Integer = GetByte()
                        Dim offset As Integer = GetWord()
                        Dim data(m_recordEnd - m_pos - 1) As Byte
                        Array.Copy(m_data, m_pos, data, 0, data.Length)
                        owner.SubNodes.Add(New Omf51Content(segmentID, offset, data))

                    Case Omf51RecordType.Fixup
                        Dim fixup As New Omf51Fixup
                        While Not AtRecordEnd
                            Dim location As Integer = GetWord()
                            Dim referenceType As Omf51ReferenceType = CType(GetByte(), Omf51ReferenceType)
                            Dim block As Omf51BlockID = CType(GetByte(), Omf51BlockID)
                            Dim id As Integer = GetByte()
                            fixup.Add(New Omf51FixupItem(location, referenceType, block, id, GetWord()))
                        End While
                        owner.SubNodes.Add(fixup)

                    Case Omf51RecordType.BxCodeLookup
                        Dim lookup As New BxOmf51CodeLookup(current.FileLookup)
                        While Not AtRecordEnd
                            Dim segmentID As Integer = GetByte()
                            Dim offset As Integer = GetWord()
                            Dim fileID As Integer = GetWord()
                            Dim fileOffset As Integer = GetDWord()
                            Dim line As Integer = GetWord()
                            Dim column As Integer = GetWord()
                            lookup.Add(segmentID, offset, fileID, fileOffset, line, column, GetWord())
                        End While
                        owner.SubNodes.Add(lookup)

                    Case Else
                        ' Library names, locations and dictionary are rebuilt from the modules on
                        ' writing; other records carry nothing the compiler uses.
                End Select

                m_pos = m_recordEnd + 1
            End While
            Return result
        End Function

    End Class

End Namespace
