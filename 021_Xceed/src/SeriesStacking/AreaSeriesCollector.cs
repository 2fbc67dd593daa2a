using System;
using System.ComponentModel;

using Xceed.Chart.Utilities;
using Xceed.Chart.Core;

namespace SeriesStacking
{
  /// <summary>
  /// Collects the area series that are drawn together.
  /// </summary>
  [EditorBrowsable(EditorBrowsableState.Never)]
  [System.Runtime.InteropServices.ClassInterface( System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
  class AreaSeriesCollector : ICloneable
  {
    public SeriesAggregation.SeriesGroupCalculator State;

    /// <summary>
    /// Creates a new area series collector.
    /// </summary>
    public AreaSeriesCollector()
    {
      ChartRuntime.ChartInitializer.Initialize();
      
      State = new SeriesAggregation.SeriesGroupCalculator();
    }

    /// <summary>
    /// Clones the collector.
    /// </summary>
    /// <returns>Cloned collector.</returns>
    public object Clone()
    {
      ReflectorReplicator reflectorReplicator = new ReflectorReplicator();
      return (AreaSeriesCollector)reflectorReplicator.Replicate( this );
    }

    /// <summary>
    /// Processes areas.
    /// </summary>
    /// <param name="index">Current series index.</param>
    /// <param name="seriesCollection">Target series collection.</param>
    /// <param name="indexInMulti">Series position in dependency.</param>
    public void CollectAreaSeries( Series index, SeriesCollection seriesCollection, ref int indexInMulti )
    {
      int i;
      AreaSeries currentAreaSeries;
      bool foundIndex = false;
      bool first = true;

      State.SeriesCollection = seriesCollection;

      // Clears indexes left from a previous call; if no area follows, the set stays empty with
      // mode None.
      ResetState();

      i = seriesCollection.FindFirstIndexOfType( SeriesType.Area );

      while( i != -1 )
      {
        currentAreaSeries = ( AreaSeries )seriesCollection[ i ];

        switch( currentAreaSeries.MultiAreaMode )
        {
          case MultiAreaMode.Series:
          {
            // Stop only when a new Series-mode area starts after the requested series was already
            // placed; the finished set is the one that holds it. The first area never stops here.
            if( foundIndex && !first )
              return;

            // A Series-mode area always opens a fresh set, discarding the areas gathered before
            // it.
            ResetState();

            addToNone( i );
          }
            break;

          case MultiAreaMode.Stacked:
          {
            addToStacked( i );
          }
            break;

          case MultiAreaMode.StackedPercent:
          {
            addToPercent( i );
          }
            break;
        }

        // Checked after the add so the count already includes the current series.
        if ( !foundIndex )
        {
          foundIndex = ( currentAreaSeries == index );

          // The position is the series' slot in the current set, e.g. the third index added gives
          // 2. A later reset can still move the set away if the loop continues.
          if( foundIndex )
            indexInMulti = State.SeriesIndexes.Count - 1;
        }
        i = seriesCollection.FindNextIndexOfType( SeriesType.Area, i );

        first = false;
      }
    }

    /// <summary>
    /// Resets the current set of areas.
    /// </summary>
    public void ResetState()
    {
      State.SeriesIndexes.Clear();

      State.AggregateMode = StackMode.None;
    }

    /// <summary>
    /// Returns if the current set contains some series that are visible.
    /// </summary>
    /// <returns>True if at least one series is visible.</returns>
    public bool HasAnyFlaggedSeries()
    {
      // Returns false for an empty set.
      for( int i = 0; i < State.SeriesIndexes.Count; i++ )
      {
        SeriesBase series = State.SeriesCollection[ ( int )( State.SeriesIndexes[ i ] ) ];

        if( series.IsVisible )
          return true;
      }

      return false;
    }
    
    private void addToNone( int index )
    {
      State.SeriesIndexes.Add( index );

      // The mode follows the last area added, so a stacked area after a Series-mode one marks the
      // whole set as stacked.
      State.AggregateMode = StackMode.None;
    }

    private void addToStacked( int index )
    {
      State.SeriesIndexes.Add( index );

      State.AggregateMode = StackMode.Stacked;
    }

    private void addToPercent( int index )
    {
      State.SeriesIndexes.Add( index );

      State.AggregateMode = StackMode.StackedPercent;
    }
  }
}
