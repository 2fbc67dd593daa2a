Namespace Bridalio.Progstudio
Public Class ForceMemoryUpdate
    Inherits Global.Bridalio.[Shared].BxAction

    Private pWatchlist As Watchlist
    ''' <summary>
    ''' The clone shares the same watchlist.
    ''' </summary>
    Public Overrides Function Clone() As Global.Bridalio.[Shared].IBxAction
        Return New ForceMemoryUpdate(pWatchlist)
    End Function
    Public Overrides Sub Execute()
        Dim pps As BxProgStudio = TryCast(pWatchlist.TopLevelControl, BxProgStudio)
        If Not pps Is Nothing Then
            ' Updates happen only while the hosting main window is in debug mode; otherwise
            ' nothing is done.
            If Not pps.Mode = ProgStudioMode.DebugMode Then Exit Sub
            pWatchlist.UpdateAllSymbols()
        End If
    End Sub

    Public Sub New(ByVal owner As Watchlist)
        If owner Is Nothing Then Throw New ArgumentNullException("owner")
        pWatchlist = owner
    End Sub
End Class
End Namespace
