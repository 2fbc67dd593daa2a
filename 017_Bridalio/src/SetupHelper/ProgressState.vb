Namespace SetupHelper
''' <summary>
''' Beschreibt die Status, unserer Ausgabe
''' </summary>
Public Enum ProgressState
    ''' <summary>
    ''' Wartet aufs Starten
    ''' </summary>
    WaitingForStart
    ''' <summary>
    ''' Ist Gestartet
    ''' </summary>
    Started
    ''' <summary>
    ''' Erfolgreich abgeschlossen
    ''' </summary>
    Finished
    ''' <summary>
    ''' Gescheitert
    ''' </summary>
    Failed
End Enum
End Namespace
