Imports Bridalio.Compiler.Omf51

Partial Public Class BxLinker

    ''' <summary>
    ''' Patches the content bytes of one segment for one fixup, using offsets SegmentLayoting has
    ''' already assigned. Targets that cannot be found are mostly left unpatched.
    ''' </summary>
    Private Sub LayoutSegment(ByVal segment As Omf51.Nodes.Omf51SegmentItem, ByVal fixup As Omf51.Nodes.Omf51FixupItem)
        Dim content As Omf51.Nodes.Omf51Content = segment.GetContent
        Dim localModulIndex As Integer
        Dim localModul As Omf51.Nodes.Omf51Module = segment.DefinitionsRecord.Modul
        Dim localFile As Omf51.Nodes.Omf51SegmentItem = Nothing
        Dim found As Boolean

        Select Case fixup.ReferenceType
            Case Omf51ReferenceType.none
                Select Case fixup.BlockID
                    Case Omf51BlockID.Segment
                        ' A negative index means the ID is not in this segment's own module, and
                        ' the fixup is then skipped.
                        localModulIndex = localModul.Segments.IndexOfID(fixup.ID)
                        If (localModulIndex >= 0) Then localFile = localModul.Segments(localModulIndex)

                        If (localFile IsNot Nothing) Then
                            ' CByte throws OverflowException for values above 255; Link turns that
                            ' into a linking error.
                            content(fixup.ReferenceLocation) = CByte(localFile.Offset + fixup.Offset + 1)
                        End If
                    Case Else
                        Throw New NotImplementedException("")
                End Select

            ' Low and High take the same path; Low writes the low byte of the sum and High its
            ' high byte.
            Case Omf51ReferenceType.Low, Omf51ReferenceType.High
                Select Case fixup.BlockID
                    Case Omf51BlockID.Segment
                        localModulIndex = localModul.Segments.IndexOfID(fixup.ID)
                        If (localModulIndex >= 0) Then
                            localFile = localModul.Segments(localModulIndex)
                            Dim adress As Integer = localFile.Offset + fixup.Offset
                            If fixup.ReferenceType = Omf51ReferenceType.High Then adress >>= 8
                            content(fixup.ReferenceLocation) = CByte(adress And &HFF)
                        End If

                    ' With no block ID, the fixup ID is still looked up among the local module's
                    ' segments.
                    Case Omf51BlockID.none
                        localModulIndex = localModul.Segments.IndexOfID(fixup.ID)
                        If (localModulIndex >= 0) Then
                            localFile = localModul.Segments(localModulIndex)
                            Dim adress As Integer = localFile.Offset + fixup.Offset
                            If fixup.ReferenceType = Omf51ReferenceType.High Then adress >>= 8
                            content(fixup.ReferenceLocation) = CByte(adress And &HFF)
                        End If

                    Case Else
                        Throw New NotImplementedException("")
                End Select

            Case Omf51ReferenceType.Offset
                Throw New NotSupportedException("")

            Case Omf51ReferenceType.Word
                Select Case fixup.BlockID
                    Case Omf51BlockID.Segment
                        localModulIndex = localModul.Segments.IndexOfID(fixup.ID)
                        If (localModulIndex >= 0) Then
                            localFile = localModul.Segments(localModulIndex)
                            If fixup.ReferenceType = Omf51ReferenceType.Low Then
                                Dim opcode As Byte = content(fixup.ReferenceLocation)
                                If opcode = 95 OrElse opcode = 94 Then
                                    Throw New NotImplementedException
                                End If
                                content(fixup.ReferenceLocation) = CByte(localFile.Offset + fixup.Offset)
                            ElseIf fixup.ReferenceType = Omf51ReferenceType.Word Then
                                Dim absoulateAdress As Integer = localFile.Offset + fixup.Offset
                                ' Words are stored high byte first. On a little-endian host
                                ' BitConverter returns the low byte first, so 0x1234 is written as
                                ' 0x12 then 0x34.
                                Dim bytes As Byte() = BitConverter.GetBytes(CUShort(absoulateAdress))
                                content(fixup.ReferenceLocation) = bytes(1)
                                content(fixup.ReferenceLocation + 1) = bytes(0)
                            Else
                                Throw New NotImplementedException
                            End If
                        Else
                            AddError("")
                        End If

                    Case Omf51BlockID.none
                        ' The stored word is a segment-relative address, high byte first; adding
                        ' this segment's own offset makes it absolute. Stored 0x00 0x20 in a
                        ' segment at 0x0100 becomes 0x01 0x20.
                        Dim bytes As Byte() = New Byte(1) {}
                        bytes(1) = content(fixup.ReferenceLocation)
                        bytes(0) = content(fixup.ReferenceLocation + 1)
                        Dim deltaAdress As Integer = BitConverter.ToUInt16(bytes, 0)
                        Dim absoulateAdress As Integer = deltaAdress + segment.Offset
                        ' CUShort throws if the sum passes 65535.
                        bytes = BitConverter.GetBytes(CUShort(absoulateAdress))
                        content(fixup.ReferenceLocation) = bytes(1)
                        content(fixup.ReferenceLocation + 1) = bytes(0)

                    ' The extern ID is local to this module. Its name is matched, ignoring case,
                    ' against the public symbols of all modules in list order, and the first match
                    ' wins.
                    Case Omf51BlockID.External
                        Dim externID As Integer = fixup.ID
                        For Each externSymbol As Omf51.Nodes.Omf51ExternSymbolItem In localModul.ExternSymbols
                            If externSymbol.EXT_ID = externID Then
                                localModulIndex = 0
                                While Not found AndAlso localModulIndex < m_moduleList.Count
                                    Dim publicModul As Omf51.Nodes.Omf51Module = m_moduleList(localModulIndex)
                                    Dim publicSymbols As IList(Of Omf51.Nodes.Omf51PublicSymbolItem) = publicModul.PublicSymbols
                                    Dim symbolIndex As Integer = 0
                                    While Not found AndAlso symbolIndex < publicSymbols.Count
                                        If publicSymbols(symbolIndex).Name.Equals(externSymbol.Name, StringComparison.InvariantCultureIgnoreCase) Then
                                            found = True
                                            Dim publicSymbol As Omf51.Nodes.Omf51PublicSymbolItem = publicSymbols(symbolIndex)
                                            Dim publicSegment As Omf51.Nodes.Omf51SegmentItem = Nothing
                                            Dim publicSegmentIndex As Integer = publicModul.Segments.IndexOfID(publicSymbol.ForeignID)
                                            If publicSegmentIndex >= 0 Then
                                                publicSegment = publicModul.Segments(publicSegmentIndex)
                                            End If
                                            ' A matched symbol whose segment is missing still sets
                                            ' found, but nothing is written and no error is
                                            ' reported.
                                            If publicSegment IsNot Nothing Then
                                                Dim symbolAdress As Integer = publicSegment.Offset + publicSymbol.Offset + fixup.Offset
                                                Dim symbolBytes As Byte() = BitConverter.GetBytes(CUShort(symbolAdress))
                                                content(fixup.ReferenceLocation) = symbolBytes(1)
                                                content(fixup.ReferenceLocation + 1) = symbolBytes(0)
                                            End If
                                        End If
                                        symbolIndex += 1
                                    End While
                                    localModulIndex += 1
                                End While
                                ' Reported with the symbol name as the argument; the fixup bytes
                                ' stay as they were.
                                If Not found Then
                                    AddError("", externSymbol.Name)
                                End If
                            End If
                        Next
                End Select

            ' Only 8- and 16-bit references are handled; these forms stop linking.
            Case Omf51ReferenceType.LowLow
                Throw New NotSupportedException("")
            Case Omf51ReferenceType.LowHigh
                Throw New NotSupportedException("")
            Case Omf51ReferenceType.HighHigh
                Throw New NotSupportedException("")
        End Select
    End Sub

End Class
