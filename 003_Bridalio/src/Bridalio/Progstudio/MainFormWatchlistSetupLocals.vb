Imports Bridalio.MCS51.Assembler
Imports Bridalio.Shared
Imports System.Globalization
Imports WatchGridRows

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' An action responsible for creating and filling the locals folder in the watchlist.
    ''' </summary>
    Public Class SetupLocals
        Inherits BxAction

#Region "Constants"
        Private Const SfrAreaStart As Integer = &H80
        Private Const SfrP1 As Integer = &H90
        Private Const SfrP2 As Integer = &HA0
        Private Const SfrP3 As Integer = &HB0
        Private Const SfrTcon As Integer = &H88
        Private Const SfrT2con As Integer = &HC8
        Private Const SfrTmod As Integer = &H89
        Private Const SfrTh1 As Integer = &H8D
        Private Const SfrRcap2l As Integer = &HCA
        Private Const SfrTh2 As Integer = &HCD
        Private Const SfrScon As Integer = &H98
        Private Const SfrSbuf As Integer = &H99
        Private Const SfrIe As Integer = &HA8
        Private Const SfrIp As Integer = &HB8
        Private Const SfrPcon As Integer = &H87
        Private Const SfrDpl As Integer = &H82
        Private Const SfrDph As Integer = &H83
        Private Const SfrAcc As Integer = &HE0
        Private Const SfrB As Integer = &HF0
        Private Const SfrPsw As Integer = &HD0
        Private Const SfrSp As Integer = &H81
#End Region

        Public Sub New(ByVal owner As Watchlist, ByVal locals As MCS51.Assembler.DebugSymbolLookupTable)
            MyBase.New()
            ' Only owner is checked here. A null locals table fails later, when Execute reads its
            ' Values.
            If owner Is Nothing Then
                Throw New System.ArgumentNullException("owner")
            End If
            Me.m_watchlist = owner
            ' Save the memory locals.
            Me.m_locals = locals
        End Sub



        Public Overrides Function Clone() As IBxAction
            ' The clone is built from the same owner and locals, so both act on one watch list.
            Return New SetupLocals(Me.m_watchlist, Me.m_locals)
        End Function
        Private Sub CreateWatchRow(ByVal rowCollection As Windows.Forms.FastGrid.FastRowCollection, ByVal wordLength As [Shared].BxTypes.BxWordLength, ByVal name As String, ByVal address As String, ByVal canModify As Boolean, ByVal tag As MemorySymbol)
            Dim found As Boolean = False
            Dim idx As Integer = rowCollection.Count - 1
            Dim foundRow As WatchValueRow = Nothing
            ' Check if var is already present.
            Do While Not found AndAlso idx >= 0
                Dim row As WatchValueRow = TryCast(rowCollection(idx), WatchValueRow)
                If row IsNot Nothing AndAlso row.Name = name Then
                    foundRow = DirectCast(rowCollection(idx), WatchValueRow)
                    found = True
                Else
                    idx -= 1
                End If
            Loop

            If Not found Then
                Dim row As WatchValueRow = Me.m_watchlist.CreateGridRow(wordLength, name, address, canModify, tag)

                rowCollection.Add(row)
            Else
                ' An existing row is updated in place, so it keeps its position and its sub-rows.
                ' Its label is rebuilt from tag.AddressString, and the address argument is used
                ' only when a new row is created.
                foundRow.SetSymbol(tag)
                foundRow.Name = name
                foundRow.SetWordLength(wordLength)
                foundRow.UpdateLabel(tag.AddressString, canModify)
            End If
        End Sub
        Private Function GetFolderRow(ByVal rowCollection As Windows.Forms.FastGrid.FastRowCollection, ByVal name As String) As FolderRow
            Dim found As Boolean = False
            Dim idx As Integer = rowCollection.Count - 1
            Dim resultRow As FolderRow
            Dim foundRow As FolderRow = Nothing
            ' Check if folder is already present.
            Do While Not found AndAlso idx >= 0
                resultRow = TryCast(rowCollection(idx), FolderRow)
                If resultRow IsNot Nothing AndAlso resultRow.Text = name Then
                    foundRow = resultRow
                    found = True
                Else
                    idx -= 1
                End If
            Loop

            If Not found Then
                foundRow = Watchlist.CreateFolderRow(name)
                ' New folders get a read-only text cell.
                foundRow.Readonly = True
                rowCollection.Add(foundRow)
            End If

            Return foundRow
        End Function
        Private Sub AddBits0to15(ByVal folderR0R1 As Windows.Forms.Rows.FastRow, ByVal folderBits0to15 As Windows.Forms.Rows.FastRow, ByVal name As String, ByVal symbol As DebugSymbol, ByVal memSymbol As MCS51.Assembler.MemorySymbol)
            Dim address As Integer = memSymbol.Address
            ' The separator marks the range: "#" for 0 to &H7F, "z" otherwise. With name "5|" from
            ' Execute, the label starts with "5|#" and always ends with "|".
            If address >= 0 AndAlso address <= &H7F Then
                ' Directly addressable data memory
                Me.CreateWatchRow(folderBits0to15.SubRows, 1, symbol.Name, name & "#" & Compiler.Mcs51.µ51.BitNumberToAddressString(memSymbol.Address, Compiler.Mcs51.µ51Languages.Lng_Unknown) & "|", True, memSymbol)
            Else
                Me.CreateWatchRow(folderR0R1.SubRows, 1, symbol.Name, name & "z" & Compiler.Mcs51.µ51.BitNumberToAddressString(memSymbol.Address, Compiler.Mcs51.µ51Languages.Lng_Unknown) & "|", True, memSymbol)
            End If
        End Sub
        ''' <summary>
        ''' Adds a special function register to the corresponding folder or row.
        ''' </summary>
        Private Sub AddSFR(ByVal folderSFRs As Windows.Forms.Rows.FastRow, ByVal folderSFR_P0_05 As Windows.Forms.Rows.FastRow, ByVal folderSFR_P1_05 As Windows.Forms.Rows.FastRow, ByVal folderSFR_P2_05 As Windows.Forms.Rows.FastRow, ByVal folderSFR_P3_05 As Windows.Forms.Rows.FastRow, ByVal folderSFR_P4_05 As Windows.Forms.Rows.FastRow, ByVal folderSFR_p5_05 As Windows.Forms.Rows.FastRow, ByVal folderSFR_p6_05 As Windows.Forms.Rows.FastRow, ByVal name As String, ByVal symbol As DebugSymbol, ByVal memSymbol As MCS51.Assembler.MemorySymbol)

            Dim address As Integer = memSymbol.Address
            Select Case address
                Case SfrAreaStart, SfrP1, SfrP2, SfrP3
                    ' Port 0 to port 3
                    Me.CreateWatchRow(folderSFR_P0_05.SubRows, 8, symbol.Name, name, False, memSymbol)

                Case SfrTcon, SfrT2con
                    Me.CreateWatchRow(folderSFR_P1_05.SubRows, 8, symbol.Name, name, False, memSymbol)

                ' Both ranges are inclusive: &H89 to &H8D and &HCA to &HCD.
                Case SfrTmod To SfrTh1, SfrRcap2l To SfrTh2
                    Me.CreateWatchRow(folderSFR_P1_05.SubRows, 8, symbol.Name, name, True, memSymbol)

                Case SfrScon
                    Me.CreateWatchRow(folderSFR_P2_05.SubRows, 8, symbol.Name, name, False, memSymbol)

                Case SfrSbuf, SfrRcap2l To SfrTh2
                    Me.CreateWatchRow(folderSFR_P2_05.SubRows, 8, symbol.Name, name, True, memSymbol)

                Case SfrIe, SfrIp
                    Me.CreateWatchRow(folderSFR_P3_05.SubRows, 8, symbol.Name, name, False, memSymbol)

                Case SfrPcon
                    Me.CreateWatchRow(folderSFR_P4_05.SubRows, 8, symbol.Name, name, True, memSymbol)

                Case SfrDpl, SfrDph, &H84, &H85
                    Me.CreateWatchRow(folderSFR_p5_05.SubRows, 8, symbol.Name, name, True, memSymbol)
                Case SfrAcc, SfrB
                    Me.CreateWatchRow(folderSFRs.SubRows, 8, symbol.Name, name, False, memSymbol)
                Case SfrPsw
                    Me.CreateWatchRow(folderSFRs.SubRows, 8, symbol.Name, name, False, memSymbol)
                Case SfrSp
                    Me.CreateWatchRow(folderSFRs.SubRows, 8, symbol.Name, name, True, memSymbol)
                ' Select Case takes only the first matching Case, so this catch-all must stay
                ' below every named register. Any other address from &H80 up lands here as a
                ' writable row.
                Case Is >= SfrAreaStart
                    Me.CreateWatchRow(folderSFRs.SubRows, 8, symbol.Name, name, True, memSymbol)

                Case Else
                    ' Addresses below &H80, including negative ones, end up here. The row is
                    ' writable only where the address is not bit addressable.
                    Me.CreateWatchRow(folderSFR_p6_05.SubRows, 8, symbol.Name, name, Not WatchGrid.IsBitAddressable(memSymbol.Address), memSymbol)
            End Select
        End Sub
        Private Sub AddBit0to31(ByVal folderBits0to31 As Windows.Forms.Rows.FastRow, ByVal folderSfrBits As Windows.Forms.Rows.FastRow, ByVal name As String, ByVal symbol As DebugSymbol, ByVal memSymbol As MCS51.Assembler.MemorySymbol)
            ' Below &H80 the row is writable only if the address is not bit addressable. From &H80
            ' up it is always writable.
            If memSymbol.Address < SfrAreaStart Then
                Me.CreateWatchRow(folderBits0to31.SubRows, 8, symbol.Name, name, Not WatchGrid.IsBitAddressable(memSymbol.Address), memSymbol)
            Else
                Me.CreateWatchRow(folderSfrBits.SubRows, 8, symbol.Name, name, True, memSymbol)
            End If
        End Sub
        Private Shared Sub AddMetaFolderBits2048to2055(ByVal rootFolder As Windows.Forms.FastGrid.FastRowCollection, ByVal memSymbol As MCS51.Assembler.MemorySymbol, ByVal watchRow As WatchValueRow, ByVal from As Integer, ByVal length As Integer)
            For Each item As Windows.Forms.Rows.FastRow In rootFolder

                Dim row As WatchValueRow = TryCast(item, WatchValueRow)
                If row IsNot Nothing Then
                    ' The first two characters of the address string are read as hex. A string
                    ' shorter than two characters throws ArgumentOutOfRangeException, and non-hex
                    ' text throws FormatException.
                    Dim address As Integer = Integer.Parse(row.GetSymbol().AddressString.Substring(0, 2), NumberStyles.HexNumber)
                    ' The count check keeps the index valid: length must be below the number of
                    ' sub-rows.
                    If address = from AndAlso row.SubRows.Count > length Then
                        Dim cell As Windows.Forms.Cells.FastTextCell = DirectCast(row.SubRows(length).Cells(0), Windows.Forms.Cells.FastTextCell)
                        Dim text As String = "seg" & watchRow.Name & ";"
                        ' The containment check keeps repeated calls from appending the same "seg"
                        ' entry twice. Only direct children of rootFolder are examined, not nested
                        ' sub-rows.
                        If Not cell.Text.Contains(text) Then
                            cell.Text &= text
                        End If
                    End If
                End If
            Next
        End Sub
        Public Overrides Sub Execute()
            ' Create the root folder.
            Dim folderLocals As Windows.Forms.Rows.FastRow = Me.m_watchlist.CreateFolder("Locals", [Shared].BxCreationMode.CreateOrOpen)
            ' These folders sit inside Locals and are looked up by name, so running the action
            ' again reuses them.
            Dim folderR0r1 As Windows.Forms.Rows.FastRow = Me.GetFolderRow(folderLocals.SubRows, "R0-R1")
            Dim folderSelectableBits As Windows.Forms.Rows.FastRow = Me.GetFolderRow(folderLocals.SubRows, "(Bits 0-15) 2 Byte (two 8-bit registers)")
            Dim folderSFRs As Windows.Forms.Rows.FastRow = Me.GetFolderRow(folderLocals.SubRows, "1 Byte (one 8 bit register)")
            Dim folderSFR_P0_05 As Windows.Forms.Rows.FastRow = Me.GetFolderRow(folderLocals.SubRows, "SFR_P0_05")
            Dim folderSFR_P1_05 As Windows.Forms.Rows.FastRow = Me.GetFolderRow(folderLocals.SubRows, "SFR_P1_05")
            Dim folderSFR_P2_05 As Windows.Forms.Rows.FastRow = Me.GetFolderRow(folderLocals.SubRows, "SFR_P2_05")

            Dim folderBits2048to2055 As Windows.Forms.Rows.FastRow = Me.m_watchlist.CreateFolder("1 Byte addressable", [Shared].BxCreationMode.CreateOrOpen)
            Dim folderSFR_P3_05 As Windows.Forms.Rows.FastRow = Me.GetFolderRow(folderBits2048to2055.SubRows, "SFR_P3_05")
            Dim folderSFR_P4_05 As Windows.Forms.Rows.FastRow = Me.GetFolderRow(folderBits2048to2055.SubRows, "SFR_P4_05")

            Dim folderBits2064to2096 As Windows.Forms.Rows.FastRow = Me.m_watchlist.CreateFolder("2 Byte addressable", [Shared].BxCreationMode.CreateOrOpen)
            Dim folderBits2128to2160 As Windows.Forms.Rows.FastRow = Me.m_watchlist.CreateFolder("4 Byte addressable", [Shared].BxCreationMode.CreateOrOpen)
            Dim folderBits2048to2056 As Windows.Forms.Rows.FastRow = Me.m_watchlist.CreateFolder("64 byte DATA space", [Shared].BxCreationMode.CreateOrOpen)

            For Each symbol As DebugSymbol In Me.m_locals.Values

                Dim memSymbol As Bridalio.MCS51.Assembler.MemorySymbol = TryCast(symbol, Bridalio.MCS51.Assembler.MemorySymbol)
                ' Symbols that are not memory symbols add no row.
                If memSymbol IsNot Nothing Then


                    ' Invariant culture keeps the label independent of the user's regional
                    ' settings; address 48 gives "48|".
                    Dim address As String = memSymbol.Address.ToString(CultureInfo.InvariantCulture) & "|"

                    ' Switch the variable segments.
                    Select Case memSymbol.SegmentType
                        Case Bridalio.MCS51.Assembler.MemorySegment.DataSegment
                            Me.AddBits0to15(folderSFR_P3_05, folderSFR_P4_05, address, symbol, memSymbol)
                        Case Bridalio.MCS51.Assembler.MemorySegment.SfrSegment
                            Me.AddSFR(folderLocals, folderR0r1, folderSelectableBits, folderSFRs, folderSFR_P0_05, folderSFR_P1_05, folderSFR_P2_05, folderBits2064to2096, address, symbol, memSymbol)
                        Case Bridalio.MCS51.Assembler.MemorySegment.BitSegment
                            Me.AddBit0to31(folderBits2064to2096, folderBits2128to2160, address, symbol, memSymbol)
                        Case Bridalio.MCS51.Assembler.MemorySegment.XDataSegment
                            Me.CreateWatchRow(folderBits2048to2056.SubRows, 8, symbol.Name, memSymbol.Address.ToString() & "|", True, memSymbol)
                    End Select


                End If
            Next
        End Sub
#Region "Fields"
        Private m_watchlist As Watchlist
        Private m_locals As MCS51.Assembler.DebugSymbolLookupTable
#End Region
    End Class

    Public Class FolderRow
        Inherits Windows.Forms.Rows.FastRow
        Public Sub New(ByVal name As String)
            MyBase.New()
            Me.m_text = New Windows.Forms.Cells.FastTextCell(name)
            Me.m_text.ImageIndex = 0
            MyBase.Cells.Add(Me.m_text)
            Me.AllowDrop = True
            Me.AllowDrag = True
            Me.AllowsDropToSubrows = True
        End Sub

#Region "Properties"
        Public Property Text() As String
            Get
                Return Me.m_text.Text
            End Get
            Set(ByVal Value As String)
                Me.m_text.Text = Value
            End Set
        End Property
        Public Property [Readonly]() As Boolean
            Get
                Return Me.m_text.Readonly
            End Get
            Set(ByVal value As Boolean)
                Me.m_text.Readonly = value
            End Set
        End Property

#End Region
        ''' <summary>
        ''' Compares this folder to another row. Folders are sorted before watch rows.
        ''' </summary>
        ''' <param name="other">Another object to compare to.</param>
        Public Overrides Overloads Function CompareTo(ByVal other As Object) As Integer

            ' A null other compares as equal, and any WatchValueRow sorts after this folder. All
            ' other rows use the base ordering.
            Dim returnValue As Integer = 0 '0: This instance occurs in the same position in the sort order as other.
            If other Is Nothing Then
                Return returnValue
            Else
                If TypeOf other Is WatchValueRow Then
                    Return -1
                End If
            End If
            returnValue = MyBase.CompareTo(other)
            Return returnValue

        End Function
#Region "Fields"
        Private m_text As Windows.Forms.Cells.FastTextCell
#End Region
    End Class

End Namespace
