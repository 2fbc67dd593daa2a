''' <summary>
''' How the hex data control shows a document: as hex editor (the table of its words, also named
''' Tabular) or as 2D/3D chart.
''' </summary>
Public Enum BxTunerViewMode
    HexEditor = 0
    Tabular = HexEditor
    Chart2D
    Chart3D
End Enum

''' <summary>How the 3D chart draws an engine map.</summary>
Public Enum BxChart3DViewMode
    Off = 0
    Standard
    Transparent
    Contour
    WireFrame
    Flat
End Enum

''' <summary>The shapes of map rows the engine-map searcher looks for.</summary>
Public Enum BxEngineMapRowPatternType
    Equal = 0
    UpOrEqual
    UpOrEqualWithThreshold
    DownOrEqual
    DownOrEqualWithThreshold
    UpAndDown
    UpAndDownWithThreshold
    DownAndUp
    DownAndUpWithThreshold
End Enum

''' <summary>The maker of an engine control unit, as the map searcher guesses it.</summary>
Public Enum BxEngineControlManufacturer
    NotSpecified = 0
    Bosch
    Siemens
End Enum
