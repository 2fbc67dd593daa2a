Namespace Bridalio.[Shared].Security
''' <summary>
''' Computes, writes and checks a 3-byte Hamming code for each data cell of each flash page. Errors
''' pile up across calls until ClearHammingErrorList is called.
''' </summary>
Public Class BxHammingProvider
    Private mHammingErrors As Collections.ObjectModel.Collection(Of BxHammingError)
    Private mUncorrectableErrorFound As Boolean
    'used for getting the next integer from the array byte by byte
    Private mBytePosition As Integer
    ''' <summary>
    ''' Shared by GetHamming and GetNextUIntegerFromByteArray, so one instance must not compute two
    ''' codes at the same time.
    ''' </summary>
    Private mData_buf() As Byte

    Public Sub New()
        mHammingErrors = New Collections.ObjectModel.Collection(Of BxHammingError)
    End Sub

    Public ReadOnly Property HammingErrorCount() As Integer
        Get
            Return mHammingErrors.Count
        End Get
    End Property

    Default Public ReadOnly Property HammingError(ByVal index As Integer) As BxHammingError
        Get
            Return mHammingErrors(index)
        End Get
    End Property

    Public ReadOnly Property UncorrectableErrorFound() As Boolean
        Get
            Return mUncorrectableErrorFound
        End Get
    End Property

    Public Sub ClearHammingErrorList()
        mHammingErrors.Clear()
        mUncorrectableErrorFound = False
    End Sub

    ''' <summary>
    ''' Offset of the ECC bytes inside each spare-area part: 6 for 264- or 528-byte pages, 8 for
    ''' every other size.
    ''' </summary>
    Public Shared Function GetSpareAreaEccPosition(ByVal wordsPerPage As Integer) As Integer
        Select Case wordsPerPage
            Case 264, 528
                Return 6
            Case 1056, 2112
                Return 8
            Case Else
                Return 8
        End Select
    End Function

    ''' <summary>
    ''' Number of data cells a page is split into for ECC. Halves the count, and checks again, while
    ''' the last cell's third ECC byte would fall at or past the page end. Example: page 528, spare
    ''' 16, parts 4 gives 512 + 3*4 + 6 + 2 = 532, which is &gt;= 528; parts 2 gives 512 + 8 + 6 + 2
    ''' = 528, still &gt;= 528; parts 1 gives 520, so 1 is returned.
    ''' </summary>
    Public Shared Function GetPartialPagesPerPageForECCCalculation(ByVal wordsPerPage As Integer, ByVal spareWordsPerPage As Integer, ByVal partialPagesPerPages As Integer) As Integer
        ' Any zero argument skips the alignment test, which divides by partialPagesPerPages. Or
        ' does not short-circuit, but none of the three compares can throw.
        If wordsPerPage = 0 Or spareWordsPerPage = 0 Or partialPagesPerPages = 0 Then
            Return partialPagesPerPages
        Else
            'muss ich das Verhältnis der Seiten zueinander anpassen?
            Dim lSpareAreaEccStartPos As Integer = GetSpareAreaEccPosition(wordsPerPage)

            'Prüfung ob die Sparearea noch richtig ausgerichtet ist
            Dim lEccStartPosTest As Integer = wordsPerPage - spareWordsPerPage + (partialPagesPerPages - 1) * CInt(spareWordsPerPage / partialPagesPerPages) + lSpareAreaEccStartPos + 2
            'Rückverfolgung zur Startdefinition
            If lEccStartPosTest >= wordsPerPage Then
                'Wechseln wegen Datenkollision auf halbe Datenwortanzahl
                Return GetPartialPagesPerPageForECCCalculation(wordsPerPage, spareWordsPerPage, CInt(partialPagesPerPages / 2))
            Else
                'EccstartPos OK
                Return partialPagesPerPages
            End If
        End If
    End Function

    '###################
    '##### Little Endian
    '###################
    Public Sub VerifyHammingECC(ByRef data_buf() As Byte, ByVal bufOffset As Long, ByVal wordsPerPage As Integer, ByVal spareWordsPerPage As Integer, ByVal partialPagesPerPages As Integer)
        ' Recomputes each cell's code and compares it with the 3 stored bytes. A single-bit data
        ' error is repaired in data_buf in place. Reported addresses include bufOffset, so several
        ' buffers can map to one device address range.
        Const BITSPERBYTE As Integer = 8
        Dim hamm(2) As Byte
        Dim idxPage As Integer
        Dim currentPartialPageNr As Integer
        Dim inPartialPageIdx As Integer
        Dim givenEccValueIdx As Integer
        Dim buflength As Integer = data_buf.Length
        Dim currentSpareAreaEccPartStartpos As Integer = GetSpareAreaEccPosition(wordsPerPage)
        Dim partialPagesPerPageForECCCalc As Integer = GetPartialPagesPerPageForECCCalculation(wordsPerPage, spareWordsPerPage, partialPagesPerPages)
        ' Example: page 2112, spare 64, 4 cells gives 2048 / 4 = 512 data bytes and 64 / 4 = 16
        ' spare bytes per cell.
        Dim eccCalculationCellSize As Integer = (wordsPerPage - spareWordsPerPage) / partialPagesPerPageForECCCalc
        Dim eccPartsSizePerCalculation As Integer = spareWordsPerPage / partialPagesPerPageForECCCalc

        idxPage = 0
        'für jede bearbeitete Einheit
        While idxPage < buflength
            Dim sumBits As UInt32
            Dim sumAllBits As UInt32
            Dim tmpHammingValue As UInt32
            Dim nonZeroHammingError As UInt32
            Dim chipValue, correctedValue As Integer
            Dim partialPageNr As Integer
            Dim errorByteIdx As Integer
            Dim inByteBitNr As Integer

            'einzelne Schritte im Buffer
            For currentPartialPageNr = 0 To partialPagesPerPageForECCCalc - 1

                'Berechnungsstartposition für jeden einzelnen Schritt erstellen...
                inPartialPageIdx = currentPartialPageNr * eccCalculationCellSize

                'ECC aus dem Buffer ziehen in einzelnen Elementen 
                hamm = GetHamming(data_buf, idxPage + inPartialPageIdx, eccCalculationCellSize)

                'Startposition für Vergleich festlegen
                givenEccValueIdx = idxPage + (partialPagesPerPageForECCCalc * eccCalculationCellSize)
                ' The ECC of cell n starts at page data end + n * spare part size + ECC position.
                ' Example: 2112-byte page, cell 2 is at 2048 + 32 + 8 = 2088. InsertHammingECC
                ' must use the same arithmetic.
                givenEccValueIdx += currentPartialPageNr * eccPartsSizePerCalculation
                givenEccValueIdx += currentSpareAreaEccPartStartpos

                ' Reset for every cell, because all four values are accumulated.
                nonZeroHammingError = 0
                tmpHammingValue = 0
                sumAllBits = 0
                sumBits = 0
                ' Parity of bits 0 and 1 of the computed and of the stored first ECC byte. With a
                ' 12-bit syndrome, these parities must differ for the error to count as
                ' correctable.
                For partialPageNr = 0 To 1

                    'Bit-sum
                    sumBits = sumBits Xor (((hamm(0) >> (partialPageNr And BITSPERBYTE - 1)) And &H1UI))
                    tmpHammingValue = tmpHammingValue Xor (data_buf(givenEccValueIdx) >> (partialPageNr And BITSPERBYTE - 1)) And &H1UI

                    'erlaubt das auslesen der Bits im Dword zur Bestimmung
                Next

                'Fehlerbit zugehörigen BItwert: (jeder ist durch einen Pointer belegt)
                'Zugehörigen Wert dazupacken
                '2 mal per XOR auslesen; 1 mal von Hand als DWord verknüpfen
                For partialPageNr = 0 To 2
                    'für den gesamten Fehler 0x00FFFFFF
                    'Byte px liefert einen partialPagesPerPage in danebenliegenden 32Bit Pointer.
                    nonZeroHammingError = nonZeroHammingError Or ((CType(Not CType(hamm(partialPageNr), Byte), UInt32) Xor (CType(Not CType(data_buf(givenEccValueIdx + partialPageNr), Byte), UInt32))) << partialPageNr * BITSPERBYTE)
                Next

                'Auslesen der Summe der in der DWord-Maske gesetzten Bits
                For partialPageNr = 0 To 23
                    'Alle gesetzten Bits zusammenrechnen bitweise und mit eins verknüpfen
                    sumAllBits = sumAllBits + (nonZeroHammingError >> partialPageNr And &H1UI)
                Next

                'tatsächliche Fehlerauswertung
                Select Case sumAllBits
                    ' Codes match; the cell has no error.
                    Case 0
                        'Fehlerfrei
                        Continue For
                    ' Only one code bit differs: the stored ECC byte is wrong and the data is left
                    ' unchanged.
                    Case 1
                        'ECC Byte ein falsches Bit
                        mHammingErrors.Add(New BxHammingError(BxHammingErrorType.EccByteError, bufOffset + idxPage + inPartialPageIdx, -1, -1, -1))
                        Continue For
                    ' Twelve differing bits is the pattern of a one-bit data error. Odd syndrome
                    ' bits 1..17 give the byte in the cell, and bits 19, 21, 23 give the bit.
                    ' Example: bits 3 and 19 set means byte 2, bit 1.
                    Case 12
                        'Bitfehler liegt vor
                        If sumBits <> tmpHammingValue Then
                            'Sind die einzel bit-Kontrollen quer gruppiert --> checkBlockXsum +/-
                            errorByteIdx = ((nonZeroHammingError >> 17 And &H1UI) << 8) +
                                           ((nonZeroHammingError >> 15 And &H1UI) << 7) +
                                           ((nonZeroHammingError >> 13 And &H1UI) << 6) +
                                           ((nonZeroHammingError >> 11 And &H1UI) << 5) +
                                           ((nonZeroHammingError >> 9 And &H1UI) << 4) +
                                           ((nonZeroHammingError >> 7 And &H1UI) << 3) +
                                           ((nonZeroHammingError >> 5 And &H1UI) << 2) +
                                           ((nonZeroHammingError >> 3 And &H1UI) << 1) +
                                           (nonZeroHammingError >> 1 And &H1UI)
                            ' Converts the cell-relative byte index into a buffer index.
                            errorByteIdx += idxPage + inPartialPageIdx

                            'Fehlerhaftes Bit innerhalb des Wortes berechnen:
                            inByteBitNr = ((nonZeroHammingError >> 23 And &H1UI) << 2) +
                                          ((nonZeroHammingError >> 21 And &H1UI) << 1) +
                                           (nonZeroHammingError >> 19 And &H1UI)

                            ' Keeps the byte as read from the chip, before the repair below.
                            chipValue = data_buf(errorByteIdx)
                            correctedValue = CType(data_buf(errorByteIdx) Xor (&H1UI << inByteBitNr), Byte)

                            'Fehler vermerken
                            mHammingErrors.Add(New BxHammingError(BxHammingErrorType.CorrectableOneBitError, bufOffset + errorByteIdx, inByteBitNr, chipValue, correctedValue))

                            'Reparatur ausführen
                            data_buf(errorByteIdx) = correctedValue
                        Else
                            ' Twelve bits but equal parities: the error is reported but not
                            ' repaired.
                            mHammingErrors.Add(New BxHammingError(BxHammingErrorType.UncorrectableError, bufOffset + idxPage + inPartialPageIdx, -1, -1, -1))

                            mUncorrectableErrorFound = True
                        End If
                    ' Any other count means several bits are wrong; nothing is repaired.
                    Case Else
                        mHammingErrors.Add(New BxHammingError(BxHammingErrorType.UncorrectableError, bufOffset + idxPage + inPartialPageIdx, -1, -1, -1))

                        mUncorrectableErrorFound = True
                End Select
            Next
            'Skalierungs-Startpunkt
            idxPage = idxPage + wordsPerPage
        End While
    End Sub

    '#########################
    '####  SLC 512MBit (208/272) x8 DDR ADDMUX CLE-ALE
    '#########################
    Public Sub InsertHammingECC(ByRef data_buf() As Byte, ByVal wordsPerPage As Integer, ByVal spareWordsPerPage As Integer, ByVal partialPagesPerPages As Integer)
        ' Writes each cell's code into the spare area, overwriting 3 bytes per cell at the
        ' positions VerifyHammingECC reads.
        Dim hamm(2) As Byte
        Dim idxPage As Integer
        Dim currentPartialPageNr As Integer
        Dim inPartialPageIdx As Integer
        Dim givenEccValueIdx As Integer
        Dim currentSpareAreaEccPartStartpos As Integer = GetSpareAreaEccPosition(wordsPerPage)
        Dim partialPagesPerPageForECCCalc As Integer = GetPartialPagesPerPageForECCCalculation(wordsPerPage, spareWordsPerPage, partialPagesPerPages)
        Dim eccCalculationCellSize As Integer = (wordsPerPage - spareWordsPerPage) / partialPagesPerPageForECCCalc
        Dim eccPartsSizePerCalculation As Integer = spareWordsPerPage / partialPagesPerPageForECCCalc

        idxPage = 0
        'für jede bearbeitete Einheit
        While idxPage < data_buf.Length

            'einzelne Schritte im Buffer
            For currentPartialPageNr = 0 To partialPagesPerPageForECCCalc - 1

                'Berechnungsstartposition für jeden einzelnen Schritt erstellen...
                inPartialPageIdx = currentPartialPageNr * eccCalculationCellSize

                'ECC aus dem Buffer ziehen in einzelnen Elementen 
                hamm = GetHamming(data_buf, idxPage + inPartialPageIdx, eccCalculationCellSize)

                'Startposition für Vergleich festlegen
                givenEccValueIdx = idxPage + (partialPagesPerPageForECCCalc * eccCalculationCellSize)
                givenEccValueIdx += currentPartialPageNr * eccPartsSizePerCalculation
                givenEccValueIdx += currentSpareAreaEccPartStartpos

                'Schreiben
                For eccByteIdx As Integer = 0 To 2
                    data_buf(givenEccValueIdx + eccByteIdx) = hamm(eccByteIdx)
                Next
            Next
            'Skalierungs-Startpunkt
            idxPage = idxPage + wordsPerPage
        End While
    End Sub

    ''' <summary>
    ''' Returns the 3-byte code for dataCellSize bytes from startOffset. Each round reads 32 bytes
    ''' as eight little-endian UInt32 values, so 512 bytes give 16 rounds.
    ''' </summary>
    Private Function GetHamming(ByRef data_buf() As Byte, ByVal startOffset As Integer, ByVal dataCellSize As Integer) As Byte()
        Dim i As UInt32
        Dim b As UInt32
        Dim r0 As UInt32 = 0
        Dim r1 As UInt32 = 0
        Dim r2 As UInt32 = 0
        Dim m1 As UInt32 = 0
        Dim m2 As UInt32 = 0
        Dim m3 As UInt32
        Dim p0 As UInt32 = 0
        Dim lineParity As UInt32 = 0
        Dim hammingBytes(2) As Byte

        'Datenblockanfang festlegen und
        'Array übergeben
        'damit kann in die Funktion ein Pointer übergeben werden und muss nicht kopiert werden
        mBytePosition = startOffset
        mData_buf = data_buf

        ' The round index i feeds r2, which encodes the row of odd parity.
        For i = 0 To dataCellSize / 32 - 1
            r1 = Me.GetNextUIntegerFromByteArray()
            b = Me.GetNextUIntegerFromByteArray()

            r1 = r1 Xor b
            m2 = m2 Xor b

            b = Me.GetNextUIntegerFromByteArray()
            r1 = r1 Xor b
            m1 = m1 Xor b

            b = Me.GetNextUIntegerFromByteArray()
            r1 = r1 Xor b
            m1 = m1 Xor b
            m2 = m2 Xor b

            b = Me.GetNextUIntegerFromByteArray()
            r1 = r1 Xor b
            r0 = r0 Xor b

            b = Me.GetNextUIntegerFromByteArray()
            r1 = r1 Xor b
            m2 = m2 Xor b
            r0 = r0 Xor b

            b = Me.GetNextUIntegerFromByteArray()
            r1 = r1 Xor b
            m1 = m1 Xor b
            r0 = r0 Xor b

            b = Me.GetNextUIntegerFromByteArray()
            r1 = r1 Xor b
            m2 = m2 Xor b
            m1 = m1 Xor b
            r0 = r0 Xor b

            ' m3 collects the XOR of the eight words of every round for the column parities.
            m3 = m3 Xor r1

            'precompute r1_xor
            b = r1 >> 16 Xor r1
            b = b >> 8 Xor b
            b = b >> 4 Xor b
            b = (b >> 2 Xor b) And &H3UI

            ' For each round with odd parity, r2 XORs in the round number and lineParity toggles.
            If b = 1 Or b = 2 Then
                r2 = r2 Xor i
                lineParity = lineParity Xor 1
            End If
        Next

        b = r0 >> 16 Xor r0
        b = b << 8 Xor b
        b = b >> 4 Xor b
        b = b >> 2 Xor b
        p0 = p0 Or (b << 1 Xor b) And &H200

        b = m1 >> 16 Xor m1
        b = b >> 8 Xor b
        b = b << 4 Xor b
        b = b << 2 Xor b
        p0 = p0 Or (b << 1 Xor b) And &H80

        b = m2 >> 16 Xor m2
        b = b >> 8 Xor b
        b = b << 4 Xor b
        b = b >> 2 Xor b
        p0 = p0 Or (b << 1 Xor b) And &H20

        b = m3 And &HFFFF0000UI
        b = b >> 16
        b = b >> 8 Xor b
        b = b >> 4 Xor b
        b = b << 2 Xor b
        p0 = p0 Or (b << 1 Xor b) And &H8

        b = m3 And &HFF00FF00UI
        b = b >> 16 Xor b
        b = b >> 8
        b = b >> 4 Xor b
        b = b >> 2 Xor b
        p0 = p0 Or (b << 1 Xor b) And &H2

        b = m3 And &HF0F0F0F0UI
        b = b << 16 Xor b
        b = b >> 8 Xor b
        b = b << 2 Xor b
        p0 = p0 Or (b << 1 Xor b) And &H800000

        b = m3 And &HCCCCCCCCUI
        b = b << 16 Xor b
        b = b >> 8 Xor b
        b = b << 4 Xor b
        b = b >> 2
        p0 = p0 Or (b << 1 Xor b) And &H200000

        b = m3 And &HAAAAAAAAUI
        b = b << 16 Xor b
        b = b >> 8 Xor b
        b = b >> 4 Xor b
        b = b << 2 Xor b
        p0 = p0 Or b And &H80000

        ' Bits 0..3 of r2 go to code bits 11, 13, 15 and 17, which Verify reads back as byte index
        ' bits 5..8.
        p0 = p0 Or (r2 And &H1) << 11
        p0 = p0 Or (r2 And &H2) << 12
        p0 = p0 Or (r2 And &H4) << 13
        p0 = p0 Or (r2 And &H8) << 14

        ' Each even code bit is derived from the odd bit above it. It is the complement when
        ' lineParity is 1 and a copy otherwise.
        If lineParity <> 0 Then
            p0 = p0 Or (p0 Xor &HAAAAAAUI) >> 1
        Else
            p0 = p0 Or p0 >> 1
        End If

        'I added and inverted the bits of the checkbytes...
        'If the page is empty the code should be zero...
        p0 = Not p0

        ' Byte 0 is the low byte, which matches the bit positions used when Verify builds the
        ' syndrome.
        hammingBytes(2) = CByte(p0 >> 16 And &HFF)
        hammingBytes(1) = CByte(p0 >> 8 And &HFF)
        hammingBytes(0) = CByte(p0 And &HFF)
        Return hammingBytes
    End Function

    ''' <summary>
    ''' Take the next Integer from the byte-array beginning with specified byte-position
    ''' </summary>
    <CLSCompliant(False)>
    Public Function GetNextUIntegerFromByteArray() As Long
        ' Builds a little-endian UInt32 from mData_buf at mBytePosition and advances by 4. It
        ' needs mData_buf set by GetHamming and at least 4 bytes left, otherwise indexing throws.
        Dim value As UInt32 = (CUInt(mData_buf(mBytePosition + 3)) << 24) + (CUInt(mData_buf(mBytePosition + 2)) << 16) + (CUInt(mData_buf(mBytePosition + 1)) << 8) + mData_buf(mBytePosition + 0)
        mBytePosition += 4
        Return value
    End Function
End Class
End Namespace
