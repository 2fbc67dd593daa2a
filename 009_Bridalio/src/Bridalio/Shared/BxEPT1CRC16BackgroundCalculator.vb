Imports System
Imports System.ComponentModel
Imports System.Collections.Generic

Imports Bridalio.Shared
Imports Bridalio.Shared.Security

Namespace Bridalio.Shared

''' <summary>
''' Computes the EPT1CRC16 of one byte array on a BackgroundWorker. Results are cached in a
''' dictionary shared by all instances, keyed by GetIdentifyString.
''' </summary>
Public Class BxEPT1CRC16BackgroundCalculator

#Region "Events"
	''' <summary>
	''' Handler für den Abschluss der Berechnung
	''' </summary>
	Public Event Completed As CompletedEventHandler

	''' <summary>
	''' Definition des CompletedEventHandlers und der entsprechenden Argumente.
	''' </summary>
	Public Delegate Sub CompletedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region "Members"

	''' <summary>
	''' Katalog aller ChecksumPackage die bei der Verarbeitung gefunden wurden.
	''' </summary>
	Private Shared mKnownEPT1Results As New Dictionary(Of String, String)

	''' <summary>
	''' Der BackgroundWorker um die Berechnung abzuarbeiten
	''' </summary>
	Private WithEvents mBackGroundWorker As New BackgroundWorker()

	''' <summary>
	''' Das Check package in der als Argument die Berechnung aufgerufen wurde.
	''' </summary>
	Private mChecksumPackage As BxChecksumPackage

#End Region

#Region "Constructors"

	'''<summary>
	'''Die konstruktor sorgt nur für die Initialisierung.
	'''</summary>
	'''<param name="theByteArray">Rohdaten, welche als Bytes gestreamt wurden</param>
	'''<param name="theTarget">Das Target aus der Chiptabelle</param>
	'''<remarks>
	'''</remarks>
	Public Sub New(ByVal theByteArray As Byte(), ByVal theTarget As Object, Optional knownChipSum As String = "", Optional knownChipCRC32 As String = "")
		' knownChipSum and knownChipCRC32 form the cache key. Leaving either empty disables both
		' lookup and storing.
		mChecksumPackage = New BxChecksumPackage(theByteArray, theTarget)
		mChecksumPackage.ChipSum = knownChipSum
		mChecksumPackage.ChipCRC32 = knownChipCRC32
	End Sub

#End Region

#Region "Subs and Functions"

	'''<summary>
	'''Berechnet den Im Konstruktor übergebenen MyChipEPT1-Wert und setzt diesen in
	'''die durch Konstruktorübergabe übergebene Referenz.
	'''ACHTUNG: Die Raw-Daten werden neu eingelesen und gerechnet!
	'''</summary>
	Public Sub StartCalculation()
		' Each instance owns one worker. Calling this again while it is busy throws
		' InvalidOperationException from RunWorkerAsync.
		mBackGroundWorker.RunWorkerAsync()
	End Sub

#End Region

#Region "BackGroundWorker-Part"

	'''<summary>
	'''Berechnungsroutine des MyChipEPT1-Wertes
	'''</summary>
	Private Sub backgroundWorker_CalculateEPT1Checksum(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles mBackGroundWorker.DoWork
		' Runs on a thread-pool thread. Completed is raised from here rather than from
		' RunWorkerCompleted, so handlers run on this worker thread and must marshal to the UI
		' themselves. Its EventArgs is the package with ChipEPT1CRC16 filled in.
		Dim cBackgroundWorker As BackgroundWorker = CType(sender, BackgroundWorker)
		Dim weHaveAlreadyTheResults As Boolean
		If Not String.IsNullOrEmpty(mChecksumPackage.GetIdentifyString()) Then
			SyncLock mKnownEPT1Results
				If mKnownEPT1Results.ContainsKey(mChecksumPackage.GetIdentifyString()) Then
					mChecksumPackage.ChipEPT1CRC16 = mKnownEPT1Results(mChecksumPackage.GetIdentifyString())
					' Ergebnis bereits bekannt
					weHaveAlreadyTheResults = True
				End If
			End SyncLock
		End If

		' Uses the byte-array overload. A Nothing ByteArray throws there, and Completed is then
		' not raised.
		If Not weHaveAlreadyTheResults Then
			' Checksumme berechnen
			mChecksumPackage.ChipEPT1CRC16 = ChecksumProvider.CalculateChecksum(ChecksumProvider.HashAlgorithm.EPT1CRC16, mChecksumPackage.ByteArray)
			' Nur studieren und puffern, wenn
			' 1. Eindeutigkeit klar (ChipSum und ChipCRC32 vorhanden)
			' 2. Groesse genügend
			' Typischerweise bei der kleinsten Testdatei '1408_TestData.hex'
			If Not String.IsNullOrEmpty(mChecksumPackage.GetIdentifyString()) Then
				' Only arrays of at least 64 KiB (65,536 bytes) are cached; smaller ones are
				' recomputed every time.
				If Not mChecksumPackage.ByteArray.Length < 64 * 1024 Then
					SyncLock mKnownEPT1Results
						mKnownEPT1Results(mChecksumPackage.GetIdentifyString()) = mChecksumPackage.ChipEPT1CRC16
					End SyncLock
				End If
			End If
		End If

		' Es wird immer das Complete-Event sendet, auch wenn kein Speicherbereich da ist. Hier wird dem Interessenten
		' eine Chance gegeben, das Modem zurückzusetzen.
		RaiseEvent Completed(Me, mChecksumPackage)
	End Sub

#End Region

End Class

''' <summary>
''' Carries the input array, the target and the checksum texts, and is passed as the EventArgs of
''' Completed.
''' </summary>
Public Class BxChecksumPackage
	Inherits EventArgs

#Region "Members"

	Public ChipSum As String
	Public ChipCRC32 As String
	Public ChipEPT1CRC16 As String

	Private mByteArray As Byte()
	Private mTarget As Object

	''' <summary>
	''' Lesen der Datenquelle, die in Cons der Berechnungsklasse BxChecksumCalculator übergeben wurde.
	''' </summary>
	Public ReadOnly Property ByteArray() As Byte()
		Get
			Return mByteArray
		End Get
	End Property

	''' <summary>
	''' Lesen des Targes, welches in Cons der Berechnungsklasse BxChecksumCalculator übergeben wurde.
	''' </summary>
	Public ReadOnly Property Target() As Object
		Get
			Return mTarget
		End Get
	End Property

#End Region

#Region "Constructors"

	'''<summary>
	'''Parameterloser Konstruktor, nicht zu verwenden.
	'''</summary>
	Private Sub New()
		' nicht nutzen
	End Sub

	'''<summary>
	'''Die einzige Konstruktorvariante, welche das ByteArray und das Target in den 
	'''Übergabeargumenten hat.
	'''</summary>
	Public Sub New(ByVal theByteArray As Byte(), ByVal theTarget As Object)
		' Only the reference is stored, so changes to the caller's array before the worker runs
		' affect the result.
		Me.mByteArray = theByteArray
		Me.mTarget = theTarget
	End Sub

#End Region

#Region "Subs and Functions"

	''' <summary>
	''' Ereugt aus dem ChipSum und ChipCRC32 einen Identifier, welcher die Anstehenden Inhalte des Teststreaming validiert 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Friend Function GetIdentifyString() As String
		' Die Chiptabellendaten ChipSum und ChipCRC32 müssen vorhanden sein. Erst dann kann eindeutig ein vermutlich gleicher oder ungleicher Streaminhalt validiert werden.
		If String.IsNullOrEmpty(ChipSum) OrElse String.IsNullOrEmpty(ChipCRC32) Then
			' An empty string marks the package as not cacheable; callers test it with
			' IsNullOrEmpty.
			Return ""
		End If

		Return ChipSum & ChipCRC32 & mByteArray.ToString
	End Function

#End Region

End Class
End Namespace
