Imports Bridalio.Shared.BxTypes

''' <summary>
''' Searches data for engine maps. For each word length and order the settings ask for (8 bit,
''' 16 bit low byte first, 16 bit high byte first) the data is read as words and the search tools
''' run on it in turn: the empty areas are marked, the map searchers collect candidates, their
''' probabilities are calculated and passed between neighbouring maps, and overlapping maps, maps
''' of the less likely manufacturer and maps below the minimum probability are removed.
''' </summary>
Public Class BxEngineMapSearch

    Public Const MapType8Bit As Integer = 0
    Public Const MapType16BitLH As Integer = 1
    Public Const MapType16BitHL As Integer = 2

    Public Shared Function BytesPerWordOfMapType(mapType As Integer) As Integer
        Return If(mapType = MapType8Bit, 1, 2)
    End Function

    Public Shared Function ByteOrderOfMapType(mapType As Integer) As BxByteOrder
        Return If(mapType = MapType16BitHL, BxByteOrder.BigEndian, BxByteOrder.LittleEndian)
    End Function

    Public Shared Function MapTypeName(mapType As Integer) As String
        Select Case mapType
            Case MapType16BitLH : Return "16 bit LH"
            Case MapType16BitHL : Return "16 bit HL"
            Case Else : Return "8 bit"
        End Select
    End Function

    ''' <summary>How far the search is, in percent.</summary>
    Public Property PercentDone As Double

    ''' <summary>The data as words of a map type.</summary>
    Public Shared Function CreateEngineControlData(data As Byte(), mapType As Integer, settings As BxEngineTunerControlSettings) As BxEngineControlData
        Dim bpw As Integer = BytesPerWordOfMapType(mapType)
        Dim values(data.Length \ bpw - 1) As Integer
        For i As Integer = 0 To values.Length - 1
            If bpw = 1 Then
                values(i) = data(i)
            ElseIf mapType = MapType16BitHL Then
                values(i) = (CInt(data(2 * i)) << 8) Or data(2 * i + 1)
            Else
                values(i) = (CInt(data(2 * i + 1)) << 8) Or data(2 * i)
            End If
        Next
        Return New BxEngineControlData(values) With {.ActualMapType = mapType, .SearchSettings = settings}
    End Function

    ''' <summary>The maps found in the data, in the order of the map types, each by its start.</summary>
    Public Function Search(data As Byte(), settings As BxEngineTunerControlSettings) As List(Of BxEngineMap)
        Dim result As New List(Of BxEngineMap)
        Dim mapTypes As New List(Of Integer)
        If settings.SearchFor8BitMaps Then mapTypes.Add(MapType8Bit)
        If settings.SearchFor16BitLHMaps Then mapTypes.Add(MapType16BitLH)
        If settings.SearchFor16BitHLMaps Then mapTypes.Add(MapType16BitHL)
        For n As Integer = 0 To mapTypes.Count - 1
            Dim engineData = CreateEngineControlData(data, mapTypes(n), settings)
            RunTools(engineData)
            result.AddRange(engineData.GetEngineMapCollection())
            PercentDone = (n + 1) * 100.0 / mapTypes.Count
        Next
        Return result
    End Function

    ''' <summary>Runs the search tools on the data of one map type.</summary>
    Public Shared Sub RunTools(engineData As BxEngineControlData)
        Call New BxDataEmptyAreaSearcher().Run(engineData)
        Call New BxMapSearcherAdvanced().Run(engineData)
        Call New BxEngineOneColSearcher().Run(engineData)
        Call New BxMapSearcherMapNextToValidMap().Run(engineData)
        Call New BxMapProbabilityCalculater().Run(engineData)
        ' The probabilities are passed on between maps in the order of their starts.
        SortByStart(engineData)
        Call New BxMapProbabilityInheriter().Run(engineData)
        Call New BxMapRemoverOverlappingMap().Run(engineData)
        Call New BxMapRemoverWrongManufacturer().Run(engineData)
        Call New BxMapProbabilityToLowRemover().Run(engineData)
        SortByStart(engineData)
    End Sub

    Private Shared Sub SortByStart(engineData As BxEngineControlData)
        Dim maps As New List(Of BxEngineMap)(engineData.GetEngineMapCollection())
        ' A stable sort keeps the order in which the tools found maps with the same start.
        Dim sorted = maps.Select(Function(m, i) New With {.Map = m, .Index = i}).OrderBy(Function(x) x.Map.MapStartWordAddress).ThenBy(Function(x) x.Index).Select(Function(x) x.Map).ToList()
        engineData.SetEngineMapCollection(New System.Collections.ObjectModel.Collection(Of BxEngineMap)(sorted))
    End Sub

End Class
