''' <summary>
''' Base of the engine-map search tools: each works on the data and results of an engine control
''' (mEngineControlData) in StartAnalyserTool.
''' </summary>
Public MustInherit Class BxEngineMapSearcher

    Protected Friend mEngineControlData As BxEngineControlData

    ''' <summary>How far the tool is, in percent of the whole search.</summary>
    Public Property PercentDone As Double

    Protected Friend MustOverride Sub StartAnalyserTool()

    ''' <summary>Runs the tool on the data of an engine control.</summary>
    Public Sub Run(engineControlData As BxEngineControlData)
        mEngineControlData = engineControlData
        StartAnalyserTool()
    End Sub

End Class
