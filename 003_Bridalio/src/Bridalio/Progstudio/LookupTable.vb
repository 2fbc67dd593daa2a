Imports System.Collections.ObjectModel
Imports ActiproSoftware.SyntaxEditor
Imports Bridalio.MCS51.Assembler

Namespace Bridalio.Progstudio
''' <summary>
''' Ordnet Programmadressen und Quelltextpositionen die Debuginformationen zu
''' </summary>
Partial Public Class LookupTable
	Private _lines As DebugInfoCollection
	''' <summary>
	''' 65536 slots, one per 16-bit program address. A slot is Nothing when no debug info maps to
	''' that address.
	''' </summary>
	Private _code As DebugInfoCollection()  ' Index = Programmadresse
	Private _lookup As Dictionary(Of String, DebugInfoCollection)
	Private _position As Integer
	''' <summary>
	''' Selects one entry within _code(_position) when several entries share an address.
	''' </summary>
	Private _index As Integer
	''' <summary>
	''' Erste DebugInfo mit Breakpoint an der angegebenen Adresse
	''' </summary>
	Public Function GetFirstBreakedDebugInfoAtAddress(adr As Integer) As DebugInfoEntry

		' adr must lie in 0 to 65535, otherwise indexing throws.
		If _code(adr) Is Nothing Then
			Return Nothing
		End If
		For Each dinfo As DebugInfoEntry In _code(adr)

			If dinfo.BreakpointInfo <> BreakpointInfo.None Then
				Return dinfo
			End If
		Next
		Return Nothing
	End Function

	''' <summary>
	''' Ruft die DebugInfo für die momentane Programm Position ab.
	''' </summary>
	Public ReadOnly Property CurrentDebugInfo() As DebugInfoEntry
		Get

			If (_code(_position) IsNot Nothing) Then

				Dim ldi As DebugInfoCollection = _code(_position)
				' Returns Nothing when _index is past the entries at this address.
				If ldi IsNot Nothing AndAlso ldi.Count > _index Then

					Return ldi.Item(_index)
				End If
			End If
			Return Nothing
		End Get
	End Property

	''' <summary>
	''' Erhöht die Debugger-Position, um eins, wenn viele Debug-Infos , welche den selben 
	''' Offset haben, bestehen.
	''' </summary>
	Public Sub IncrementPosition()

		If _code(_position) Is Nothing Then
			' And 65535 wraps the address, for example 65535 + 1 becomes 0.
			_position = (_position + 1) And 65535
			_index = 0
		ElseIf (_code(_position).Count - 1) > _index Then
			_index += 1
		Else

			_position = (_position + 1) And 65535
			_index = 0
		End If
	End Sub

	''' <summary>
	''' Verringert die Debugger-Position, um eins
	''' </summary>
	Public Sub DecrementPosition()

		If _index > 0 Then
			_index -= 1
		Else
			' Wraps downward, for example 0 - 1 becomes 65535.
			_position = (_position - 1) And 65535

			' With entries at the new address, _index moves to the last one. Otherwise it stays 0.
			If _code(_position) IsNot Nothing Then
				_index = _code(_position).Count - 1
			End If
		End If
	End Sub

	''' <summary>
	''' Setzt die Debuggerprogrammstelle
	''' </summary>
	Public Sub SetPosition(pc As Integer)

		' Clamps out-of-range values, for example -5 becomes 0 and 70000 becomes 65535.
		_position = Math.Min(Math.Max(pc, 0), 65535)
		_index = 0
	End Sub

	''' <summary>
	''' Setzt die Debuggerprogrammstelle
	''' </summary>
	''' <paramres name="filepath"></paramres>
	''' <paramres name="line"></paramres>
	''' <paramres name="column"></paramres>
	Public Sub SetPosition(filepath As String, line As Integer, column As Integer)
		Dim itm As DebugInfoEntry
		itm = _lines.DebugInfoOf(filepath, line, column)
		If itm Is Nothing Then
			Return

		End If

		' Position and index change only when an entry at that address matches file, line and
		' column exactly. Otherwise both stay unchanged.
		If _code(itm.ProgramOffset) IsNot Nothing Then
			For i As Integer = 0 To _code(itm.ProgramOffset).Count - 1
				If _code(itm.ProgramOffset).Item(i).FilePath.Equals(filepath, StringComparison.InvariantCultureIgnoreCase) _
				  AndAlso _code(itm.ProgramOffset).Item(i).LineNumber = line AndAlso _code(itm.ProgramOffset).Item(i).ColumnNumber = column Then

					_position = itm.ProgramOffset
					_index = i
					Exit For
				End If
			Next
		End If
	End Sub

	''' <summary>
	''' Setzt die Debuggerprogrammstelle
	''' </summary>
	public Sub SetPosition(di as DebugInfoEntry)
		If di Is Nothing Then

			Throw New ArgumentNullException("di")
		End If
		SetPosition(di.FilePath, di.LineNumber, di.ColumnNumber)
	End Sub


	''' <summary>
	''' Synchronisiert die Breakpointliste mit der BreakpointAuflistung des Documents
	''' </summary>
	Public Sub SyncBreakpointIndicators(indicators As ReadOnlyCollection(Of BreakpointIndicator))
		' Nothing is ignored and leaves all breakpoint flags as they are.
		If indicators Is Nothing Then
			Return
		End If

		Dim li As New List(Of BreakpointIndicator)()

		For Each indicator As BreakpointIndicator In indicators
			'BreakOn Address 
			If indicator.Tag IsNot Nothing Then
				Dim di As DebugInfoEntry = TryCast(indicator.Tag, DebugInfoEntry)

				If indicator.Enabled Then
					' Or sets only the IsBreakPoint bit, and And Not clears only it. Other
					' BreakpointInfo flags are kept.
					di.BreakpointInfo = di.BreakpointInfo Or BreakpointInfo.IsBreakPoint
				Else
					di.BreakpointInfo = di.BreakpointInfo And Not BreakpointInfo.IsBreakPoint
				End If
			Else
				' Indicators not yet bound to an entry are matched against the last build's debug
				' info below.
				li.Add(indicator)
			End If
		Next

		If li.Count > 0 AndAlso ProgstudioApplication.LastBuildOutput IsNot Nothing Then
			Dim fidx As Integer
			For Each di As DebugInfoEntry In ProgstudioApplication.LastBuildOutput.DebugLineSymbol

				For Each bpi As BreakpointIndicator In li

					' Skips indicators bound in an earlier pass, so each indicator binds to the
					' first matching entry.
					If (bpi.Tag IsNot Nothing) Then
						Continue For
					End If
					fidx = ProgstudioApplication.LastBuildOutput.DebugLineSymbol.GetFileIndex(bpi.Document.Filename)
					If di.FilePath.Equals(bpi.Document.Filename, StringComparison.InvariantCultureIgnoreCase) Then

						Dim pos As Position = bpi.Document.OffsetToPosition(bpi.Offset)

						' Both ends are inclusive here: column 4 with span 3 matches characters 4
						' to 7.
						' The assembler counts lines from 1, the editor from 0.
						If di.LineNumber = pos.Line + 1 AndAlso di.ColumnNumber <= pos.Character AndAlso pos.Character <= di.ColumnNumber + di.SpanLength Then

							bpi.Tag = di
							If bpi.Enabled Then
								di.BreakpointInfo = di.BreakpointInfo Or BreakpointInfo.IsBreakPoint
							Else
								di.BreakpointInfo = (di.BreakpointInfo And Not BreakpointInfo.IsBreakPoint)
							End If
						End If
					End If
				Next
			Next
		End If
	End Sub

	''' <summary>
	''' Findet die Codeposition, ausgehend von einer Mauszeigerposition im Sourcecode.
	''' </summary>
	Public Function GetCodeOffsetFor(filePath As String, lineNumber As Integer, columnNumber As Integer, approximate As Boolean) As Integer
		' -1 means no debug info was found at that source position.
		Dim codeOffset As Integer = -1

		Dim dbin As DebugInfoEntry = GetSourceLineMarkAt(filePath, lineNumber, columnNumber, approximate)
		If dbin IsNot Nothing Then

			codeOffset = dbin.ProgramOffset
		End If
		Return codeOffset
	End Function

	''' <summary>
	''' Finden Die DebugInfo an einer Sourcecodeposition.
	''' </summary>
	Public Function GetSourceLineMarkAt(filePath As String, lineNumber As Integer, columnNumber As Integer, approximate As Boolean) As DebugInfoEntry
		If _lookup.ContainsKey(filePath) Then

			Dim i As Integer = 0
			Dim dico As DebugInfoCollection = _lookup(filePath)
			Dim foundExactMatch As Boolean = False
			Dim bestApproximation As DebugInfoEntry = Nothing
			Dim result As DebugInfoEntry = Nothing

			While Not foundExactMatch AndAlso i < dico.Count
				Dim testItr As DebugInfoEntry = dico.Item(i)

				With testItr

					' An exact hit needs the same line and a column in [ColumnNumber, ColumnNumber
					' + SpanLength). It ends the search.
					If lineNumber = .LineNumber AndAlso .ColumnNumber <= columnNumber AndAlso columnNumber < .ColumnNumber + .SpanLength Then
						result = testItr
						foundExactMatch = True
					ElseIf approximate Then

						' The first entry seen becomes the initial best approximation.
						If bestApproximation Is Nothing Then
							bestApproximation = testItr
							result = testItr
						Else
							Dim LineDiff As Integer = Math.Abs(.LineNumber - lineNumber)
							Dim bestLineDiff As Integer = Math.Abs(bestApproximation.LineNumber - lineNumber)

							' A candidate replaces the best only if it is no farther in lines and
							' strictly closer in columns. On ties the earlier entry wins.
							If LineDiff <= bestLineDiff Then
								Dim ColumnDiff As Integer = Math.Abs(.ColumnNumber - columnNumber)
								Dim bestColumnDiff As Integer = Math.Abs(bestApproximation.ColumnNumber - columnNumber)

								If ColumnDiff < bestColumnDiff Then
									bestApproximation = testItr
									result = testItr
								End If
							End If
						End If
					End If
				End With
				i += 1
			End While
			Return result
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Gibt alle Debuginfofunde einer bestimmten Programmadresse zurück
	''' </summary>	
	Public Function GetSourceLineMarksAt(codeOffset As Integer) As ReadOnlyCollection(Of DebugInfoEntry)
		' Never returns Nothing. An address without debug info yields an empty collection.
		Dim dbinfos As DebugInfoCollection = _code(codeOffset)
		If dbinfos Is Nothing Then

			dbinfos = New DebugInfoCollection()
		End If
		Return New ReadOnlyCollection(Of DebugInfoEntry)(dbinfos)
	End Function

	''' <summary>
	''' Konstruiert ein Lookup für das angegebene Modul
	''' </summary>
	Public Sub New(progStudio As bxProgStudio, lineNumbers As DebugInfoCollection)
		' Upper bound 65535 gives 65536 elements, indexed directly by ProgramOffset.
		_code = New DebugInfoCollection(65535) {}
		' File paths are compared case-insensitively, so differently cased paths share one list.
		_lookup = New Dictionary(Of String, DebugInfoCollection)(Global.System.StringComparer.InvariantCultureIgnoreCase)
		If progStudio Is Nothing Then

			Throw New ArgumentNullException("progStudio")
		End If

		If lineNumbers Is Nothing Then
			Throw New ArgumentNullException("lineNumbers")
		End If

		ProgstudioApplication = progStudio
		_lines = lineNumbers

		For Each dbin As DebugInfoEntry In lineNumbers
			Dim pc As Integer = dbin.ProgramOffset

			' Entries sharing an address keep the order of lineNumbers, which defines the stepping
			' order via _index.
			If _code(pc) Is Nothing Then
				_code(pc) = New DebugInfoCollection()
			End If
			_code(pc).Add(dbin)

			If Not _lookup.ContainsKey(dbin.FilePath) Then
				_lookup.Add(dbin.FilePath, New DebugInfoCollection())
			End If
			_lookup(dbin.FilePath).Add(dbin)
		Next
	End Sub
End Class
End Namespace
