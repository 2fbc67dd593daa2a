' Minimal form of the engine-map search data.
Imports System.Collections.ObjectModel

''' <summary>
''' The data of an engine control as words, the maps the search tools found in it, and the empty
''' ranges they skip.
''' </summary>
Public Class BxEngineControlData

    Private ReadOnly mValues As Integer()
    Private mEngineMaps As New Collection(Of BxEngineMap)
    Private ReadOnly mEmptyRanges As New List(Of BxEngineDataRange)

    Public Sub New(values As Integer())
        mValues = If(values, New Integer() {})
    End Sub

    ''' <summary>The map type (word width and order) the search looks for now.</summary>
    Public Property ActualMapType As Integer
    Public Property SearchSettings As New BxEngineTunerControlSettings

    Public Function GetValue(address As Integer) As Integer
        If address < 0 OrElse address >= mValues.Length Then Return 0
        Return mValues(address)
    End Function

    Public Function GetDataLength() As Integer
        Return mValues.Length
    End Function

    Public Function GetDataLastAddress() As Integer
        Return mValues.Length - 1
    End Function

    Public Sub AddEmptyRange(range As BxEngineDataRange)
        mEmptyRanges.Add(range)
    End Sub

    ''' <summary>The next address after address that lies in no empty range.</summary>
    Public Function GetNextAddressOutsideEmptyRanges(address As Integer) As Integer
        Dim nextAddress As Integer = address + 1
        For Each r In mEmptyRanges
            If nextAddress >= r.Start AndAlso nextAddress < r.Start + r.Length Then nextAddress = r.Start + r.Length
        Next
        Return nextAddress
    End Function

    Public Sub AddEngineMap(map As BxEngineMap)
        mEngineMaps.Add(map)
    End Sub

    Public Function GetEngineMapCount() As Integer
        Return mEngineMaps.Count
    End Function

    Public Function GetEngineMap(index As Integer) As BxEngineMap
        Return mEngineMaps(index)
    End Function

    Public Function GetEngineMapCollection() As Collection(Of BxEngineMap)
        Return mEngineMaps
    End Function

    Public Sub SetEngineMapCollection(maps As Collection(Of BxEngineMap))
        mEngineMaps = maps
    End Sub

    ''' <summary>Start word address to the index of the first map starting there (maps in start order).</summary>
    Public ReadOnly Property MapStartAddressFirstEngineMapNumber As Dictionary(Of Integer, Integer)
        Get
            Dim result As New Dictionary(Of Integer, Integer)
            For i As Integer = 0 To mEngineMaps.Count - 1
                If Not result.ContainsKey(mEngineMaps(i).MapStartWordAddress) Then result.Add(mEngineMaps(i).MapStartWordAddress, i)
            Next
            Return result
        End Get
    End Property

End Class

''' <summary>A map found in engine control data: where it starts, its dimensions and how likely it is one.</summary>
Public Class BxEngineMap

    Public Sub New(mapType As Integer, mapStartWordAddress As Integer, xAxisDimension As Integer, yAxisDimension As Integer, foundBySearchTool As String)
        Me.MapType = mapType
        Me.MapStartWordAddress = mapStartWordAddress
        Me.XAxisDimension = xAxisDimension
        Me.YAxisDimension = yAxisDimension
        Me.FoundBySearchTool = foundBySearchTool
    End Sub

    Public ReadOnly Property MapType As Integer
    Public ReadOnly Property MapStartWordAddress As Integer
    Public ReadOnly Property XAxisDimension As Integer
    Public ReadOnly Property YAxisDimension As Integer
    Public ReadOnly Property FoundBySearchTool As String
    Public Property Name As String = ""
    Public Property Manufacturer As BxEngineControlManufacturer = BxEngineControlManufacturer.NotSpecified
    ''' <summary>How many row shapes the map's rows show.</summary>
    Public Property RowPatternTypeCount As Integer
    Public Property ProbabilitySeparate As Integer
    Public Property ProbabilityInheritedFromMapBefore As Integer
    Public Property ProbabilityInheritedFromMapBeyond As Integer
    Public Property ProbabilityTotal As Integer

    Public ReadOnly Property LastWordAddress As Integer
        Get
            Return MapStartWordAddress + XAxisDimension * YAxisDimension - 1
        End Get
    End Property

    ''' <summary>The map's own probability plus what its neighbours give it.</summary>
    Public Sub CalculateProbabilityTotal()
        ProbabilityTotal = ProbabilitySeparate + ProbabilityInheritedFromMapBefore + ProbabilityInheritedFromMapBeyond
    End Sub

End Class

''' <summary>One row (or column) of a map candidate: its smallest and largest value and where they are.</summary>
Public Class BxMapRow
    Public Sub New(startAddress As Integer)
        Me.StartAddress = startAddress
    End Sub
    Public ReadOnly Property StartAddress As Integer
    Public Property MinValue As Integer = Integer.MaxValue
    Public Property MinValuePosition As Integer
    Public Property MaxValue As Integer = Integer.MinValue
    Public Property MaxValuePosition As Integer
End Class

''' <summary>A range of words (an empty area of the data).</summary>
Public Class BxEngineDataRange
    Public Sub New(start As Integer, length As Integer)
        Me.Start = start
        Me.Length = length
    End Sub
    Public ReadOnly Property Start As Integer
    Public ReadOnly Property Length As Integer
End Class

''' <summary>
''' Tells which manufacturer's layout a map follows: Bosch maps are preceded by their axis sizes
''' in the word before them. Minimal form.
''' </summary>
Public Class BxMapManufacturerAnalyser

    Private ReadOnly mData As BxEngineControlData

    Public Sub New(data As BxEngineControlData)
        mData = data
    End Sub

    Public Sub CheckMapManufacturer(map As BxEngineMap)
        If map.MapStartWordAddress > 0 AndAlso mData.GetValue(map.MapStartWordAddress - 1) = map.XAxisDimension Then
            map.Manufacturer = BxEngineControlManufacturer.Bosch
        End If
    End Sub

    ''' <summary>A map that starts at address (a Bosch map with its size word there); Nothing when none does.</summary>
    Public Function CheckMapManufacturer(address As Integer) As BxEngineMap
        Dim x As Integer = mData.GetValue(address)
        Dim y As Integer = mData.GetValue(address + 1)
        If x < 2 OrElse y < 2 OrElse x > 32 OrElse y > 32 OrElse address + 2 + x * y > mData.GetDataLength() Then Return Nothing
        Return New BxEngineMap(mData.ActualMapType, address + 2, x, y, "MNV") With {.Manufacturer = BxEngineControlManufacturer.Bosch}
    End Function

End Class
