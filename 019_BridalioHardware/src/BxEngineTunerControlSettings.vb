Public Class BxEngineTunerControlSettings
    Public SearchFor8BitMaps As Boolean
    Public SearchFor16BitLHMaps As Boolean
    Public SearchFor16BitHLMaps As Boolean
    Public MinProbability As Integer
    Public MaxPatternWidth As Integer = 16

    Public MinPatternWidth As New Dictionary(Of BxEngineMapRowPatternType, Integer)()

    Public MaxRowNumber As Integer = 32

    ''' <summary>
    ''' Seeds one minimum run length per row shape, with each threshold variant needing a longer run
    ''' than its plain form. To change a value later, use the indexer, because Add throws on
    ''' existing keys.
    ''' </summary>
    Public Sub New()
        MinPatternWidth.Add(BxEngineMapRowPatternType.UpOrEqual, 2)
        MinPatternWidth.Add(BxEngineMapRowPatternType.UpOrEqualWithThreshold, 5)
        MinPatternWidth.Add(BxEngineMapRowPatternType.DownOrEqual, 2)
        MinPatternWidth.Add(BxEngineMapRowPatternType.DownOrEqualWithThreshold, 5)
        MinPatternWidth.Add(BxEngineMapRowPatternType.UpAndDown, 4)
        MinPatternWidth.Add(BxEngineMapRowPatternType.UpAndDownWithThreshold, 6)
        MinPatternWidth.Add(BxEngineMapRowPatternType.DownAndUp, 5)
        MinPatternWidth.Add(BxEngineMapRowPatternType.DownAndUpWithThreshold, 6)
        MinPatternWidth.Add(BxEngineMapRowPatternType.Equal, 2)
    End Sub
End Class
