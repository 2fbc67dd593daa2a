Namespace Bridalio.Progstudio

Public Class BxProgstudioWatchlists

  Private ReadOnly m_owner As BxProgStudio

  ''' <summary>
  ''' The upper bound is 4, so five lists exist: index 0 is Locals, and 1 to 3 are Watch1 to Watch3.
  ''' </summary>
  Private ReadOnly m_list(4) As WatchList

  Public ReadOnly Property Locals() As WatchList

    Get

      Return m_list(0)

    End Get

  End Property

  Public ReadOnly Property Watch1() As Watchlist

    Get

      Return m_list(1)

    End Get

  End Property

  Public ReadOnly Property Watch2() As Watchlist

    Get

      Return m_list(2)

    End Get

  End Property

  Public ReadOnly Property Watch3() As Watchlist

    Get

      Return m_list(3)

    End Get

  End Property

  Default Public ReadOnly Property Watch(ByVal index As Integer) As Watchlist

    Get

      ' Only the three watch lists can be reached by index; Locals cannot.
      If index < 1 OrElse index > 3 Then

        Throw New ArgumentOutOfRangeException("index")

      End If

      Return m_list(index)

    End Get

  End Property

  Public Sub New(ByVal owner As BxProgStudio)

    m_owner = owner

    For idx = 0 To m_list.GetUpperBound(0)

      m_list(idx) = New Watchlist

      m_list(idx).Dock = DockStyle.Fill

    Next


    m_owner.WindowLocals.Controls.Add(Locals)
    m_owner.WindowWatch1.Controls.Add(Watch1)
    m_owner.WindowWatch2.Controls.Add(Watch2)
    m_owner.WindowWatch3.Controls.Add(Watch3)

    ' Symbol exchange goes through WatchlistIndex, so an index outside 1 to 3 throws in the
    ' indexer.
    AddHandler m_owner.Projectmanager1.RequestListOfSymbols, AddressOf RequestListOfSymbolHandler

    AddHandler m_owner.Projectmanager1.OfferingListOfSymbols, AddressOf OfferingListOfSymbolHandler

  End Sub

  Public Sub UpdateAllSymbols()

    ' Includes Locals along with the watch lists.
    For Each wach In m_list

      wach.UpdateAllSymbols()

    Next

  End Sub

  Public Sub ClearAllSymbols()

    For Each list In m_list

      list.Clear()

    Next

  End Sub

  Private Sub OfferingListOfSymbolHandler(ByVal sender As Object, ByVal e As WatchlistEventArgs)

    Watch(e.WatchlistIndex).AddSymbolRange(e.List)

  End Sub

  Private Sub RequestListOfSymbolHandler(ByVal sender As Object, ByVal e As WatchlistEventArgs)

    ' Names are appended to e.List; entries already in it stay.
    Dim symbolNames = Watch(e.WatchlistIndex).GetAllSymbolNames

    For Each symbolname In symbolNames

      e.List.Add(symbolname)

    Next

  End Sub

End Class

End Namespace
