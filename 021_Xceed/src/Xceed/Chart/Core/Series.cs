/*
 * Defines the abstract base for category-style chart series: one value per category, with optional
 * labels, fill effects, line properties and interactivity data kept in parallel data series. The
 * class answers axis range queries and expands legend and label format tokens. It drives two
 * rendering paths, 3D through SceneGL and 2D through SceneGDI. Each render entry point first
 * caches CategoryCount, sets the render pass and calls BeforeRender or BeforeRender2D, then walks
 * the categories through the shared PreviousDataPoint, CurrentDataPoint and NextDataPoint objects.
 * The actual shape drawing goes to empty virtual hooks such as RenderDataPoint and RenderSegment.
 */
using System;
using System.ComponentModel;
using System.Collections;
using System.Runtime.InteropServices;
using Xceed.Chart.Utilities;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Standard;


namespace Xceed.Chart.Core
{
  /// <summary>
  /// Represents the base class for all types of series.
  /// </summary>
  [Serializable]
  [ClassInterface( ClassInterfaceType.AutoDual )]
  public abstract class Series : SeriesBase
  {
    #region Fields

    /// <summary>
    /// Parallel per-category data: the count of ValueDataSeries sets the number of categories, and
    /// LabelDataSeries may be shorter when values are added without labels.
    /// </summary>
    internal DataSeries LabelDataSeries;
    internal DataSeries ValueDataSeries;
    /// <summary>
    /// Number formats used by GetFormattedString when it expands the %Total, %Percent, %Cumulative
    /// and %IndexValue tokens.
    /// </summary>
    internal ValueFormatting TotalFormatting;
    internal ValueFormatting PercentFormatting;
    internal ValueFormatting CumulativeFormatting;
    internal ValueFormatting IndexFormatting;

    /// <summary>
    /// Three reusable data point cursors. The segment loops rotate them so that each Next becomes
    /// the Current of the following step, which keeps the results of Calculate. They are not
    /// serialized.
    /// </summary>
    [NonSerialized]
    [ChildField]
    internal SeriesPoints.DataPoint PreviousDataPoint;

    [NonSerialized]
    [ChildField]
    internal SeriesPoints.DataPoint CurrentDataPoint;

    [NonSerialized]
    [ChildField]
    internal SeriesPoints.DataPoint NextDataPoint;

    [NonSerialized]
    [ChildField]
    internal SeriesAppearance SegmentStyleRenderer;

    /// <summary>
    /// Validity flags that travel with the three cursors. Each one caches CanProduceValidValues for
    /// the matching cursor, so the value is not asked for again after rotation.
    /// </summary>
    [NonSerialized]
    protected bool m_bValidPrevDataPoint;

    [NonSerialized]
    protected bool m_bValidCurDataPoint;

    [NonSerialized]
    protected bool m_bValidNextDataPoint;

    /// <summary>
    /// Category count cached at the start of each render entry point; the loop bounds depend on it.
    /// </summary>
    [NonSerialized]
    internal int CategoryCount;

    /// <summary>
    /// Sum of all values, set by BeforeRender before a 3D render, and read by the %Total and
    /// %Percent tokens.
    /// </summary>
    [NonSerialized]
    internal double TotalValue;

    #endregion

    #region Constructor

    /// <summary>
    /// Initializes a new Series.
    /// </summary>
    [EditorBrowsable( EditorBrowsableState.Never )]
    public Series(
    )
      : base()
    {
      // Each axis id list starts with one default id.
      VerticalAxisIds = new TypedArrayList( Localization.StringTable.GetString( 4586 ), typeof( int ) );
      VerticalAxisIds.Add( 0 );

      OtherAxisIds = new TypedArrayList( Localization.StringTable.GetString( 4616 ), typeof( int ) );
      OtherAxisIds.Add( 2 );

      // The masks set here are the keys that GetDataSeries and SetDataSeries use to pick or route
      // each data series.
      LabelDataSeries = new DataSeries( DataSeriesType.String, "Labels", DataSeriesMask.Labels );
      ValueDataSeries = new DataSeries( DataSeriesType.Double, "Values", DataSeriesMask.Values );

      TotalFormatting = new ValueFormatting();
      TotalFormatting.Format = ValueFormat.General;

      PercentFormatting = new ValueFormatting();
      PercentFormatting.Format = ValueFormat.Percent;

      CumulativeFormatting = new ValueFormatting();
      CumulativeFormatting.Format = ValueFormat.General;

      IndexFormatting = new ValueFormatting();
      IndexFormatting.Format = ValueFormat.General;

      InteractivitySettings = new SeriesInteractivity();
      AppearanceSettings = new Appearance();
      DataLabelSettings = new DataLabels();
      MarkerSettings = new Markers();

      // Default text templates: data labels show the %Text token and legend entries show the
      // category label.
      DataLabelSettings.formatString = "%Text";
      LegendSettings.formatString = "%Label";
    }

    #endregion

    [Description( "Controls the appearance of the data points.")]
    [Category( "Attributes" )]
    public Appearance Appearance
    {
      set
      {
        // UpdateBackpointers links the new settings object back to this series. Assigning the
        // field directly would skip that link.
        AppearanceSettings = value;
        AppearanceSettings.UpdateBackpointers( this );
      }
      get
      {
        return AppearanceSettings;
      }
    }


    [Description( "Controls the appearance of the data points labels." )]
    [Category( "Attributes" )]
    public DataLabels DataLabels
    {
      set
      {
        DataLabelSettings = value;
        DataLabelSettings.UpdateBackpointers( this );
      }
      get
      {
        return DataLabelSettings;
      }
    }


    [Description( "Controls the appearance of the data points markers.")]
    [Category( "Attributes" )]
    public Markers Markers
    {
      set
      {
        MarkerSettings = value;
        MarkerSettings.UpdateBackpointers( this );
      }
      get
      {
        return MarkerSettings;
      }
    }


    [Description( "Controls the interactivity of the data points.")]
    [Category( "Attributes" )]
    public SeriesInteractivity Interactivity
    {
      set
      {
        InteractivitySettings = value;
        InteractivitySettings.UpdateBackpointers( this );
      }

      get
      {
        return InteractivitySettings;
      }
    }


    #region Values property

    [Category( "Data Series" )]
    [Description( "Values Data Series" )]
    public DataSeries Values
    {
      set
      {
        // RebindSeries replaces ValueDataSeries through the ref argument, and the replicator then
        // refreshes the backpointers across this series' object graph.
        DataSeries.RebindSeries( this, ref ValueDataSeries, value );
        new ReflectorReplicator().UpdateBackpointers( this, this );
      }

      get
      {
        return ValueDataSeries;
      }
    }

    #endregion

    #region Labels property

    [Description( "Labels Data Series" )]
    [Category( "Data Series" )]
    public DataSeries Labels
    {
      set
      {
        // Same rebinding as Values, done for the label series.
        DataSeries.RebindSeries( this, ref LabelDataSeries, value );

        new ReflectorReplicator().UpdateBackpointers( this, this );
      }

      get
      {
        return LabelDataSeries;
      }
    }
 
    #endregion

    [Category( "Formatting" )]
    [Description( "Controls the total value format" )]
    public ValueFormatting TotalValueFormatting
    {
      set
      {
        // Plain field assignment with no backpointer update, unlike the Appearance-style setters.
        TotalFormatting = value;
      }
      get
      {
        return TotalFormatting;
      }
    }

    [Description( "Controls the percent value format" )]
    [Category( "Formatting" )]
    public ValueFormatting PercentValueFormatting
    {
      set
      {
        PercentFormatting = value;
      }
      get
      {
        return PercentFormatting;
      }
    }

    [Category( "Formatting" )]
    [Description( "Controls the cumulative value format" )]
    public ValueFormatting CumulativeValueFormat
    {
      set
      {
        CumulativeFormatting = value;
      }
      get
      {
        return CumulativeFormatting;
      }
    }

    [Description( "Controls the index value format" )]
    [Category( "Formatting" )]
    public ValueFormatting IndexValueFormatting
    {
      set
      {
        IndexFormatting = value;
      }
      get
      {
        return IndexFormatting;
      }
    }

    #region Public methods

    /// <summary>
    /// Appends only a value, so the label series falls one entry behind. CanProduceFormattedString
    /// handles that by treating a missing label as empty.
    /// </summary>
    public void Add( double dValue )
    {
      ValueDataSeries.Add( dValue );
    }

    public void Add( double dValue, String sLabel )
    {
      ValueDataSeries.Add( dValue );
      LabelDataSeries.Add( sLabel );
    }

    /// <summary>
    /// A null fill effect is skipped, so the fill effects series can end up shorter than the
    /// values. GetDataSeries with forceAlign can align them later.
    /// </summary>
    public void Add( double dValue, String sLabel, Xceed.Chart.Standard.FillEffect fe )
    {
      ValueDataSeries.Add( dValue );
      LabelDataSeries.Add( sLabel );
      if( fe != null )
        AppearanceSettings.FillEffects.Add( fe );
    }

    public void Add( double dValue, String sLabel, Xceed.Chart.Standard.FillEffect fe, Xceed.Chart.Standard.LineProperties lp )
    {
      ValueDataSeries.Add( dValue );
      LabelDataSeries.Add( sLabel );
      if( fe != null )
        AppearanceSettings.FillEffects.Add( fe );
      if( lp != null )
        AppearanceSettings.LineProperties.Add( lp );
    }

    /// <summary>
    /// Gathers the member data series whose masks pass MatchesMask against the included and
    /// excluded masks. The result is aligned only if forceAlign is set and the series are not
    /// already aligned. When forceAlign is false, the caller may get series of different lengths.
    /// </summary>
    public override DataSeriesCollection GetDataSeries( DataSeriesMask included, DataSeriesMask excluded, bool forceAlign )
    {
      DataSeriesCollection coll = new DataSeriesCollection();

      if( MatchesMask( included, excluded, DataSeriesMask.Values ) )
        coll.Add( Values );
      if( MatchesMask( included, excluded, DataSeriesMask.Labels ) )
        coll.Add( Labels );
      if( MatchesMask( included, excluded, DataSeriesMask.FillEffects ) )
        coll.Add( AppearanceSettings.FillEffects );
      if( MatchesMask( included, excluded, DataSeriesMask.LineProperties ) )
        coll.Add( AppearanceSettings.LineProperties );
      if( MatchesMask( included, excluded, DataSeriesMask.Tooltips ) )
        coll.Add( InteractivitySettings.Tooltips );
      if( MatchesMask( included, excluded, DataSeriesMask.Cursors ) )
        coll.Add( InteractivitySettings.Cursors );
      if( MatchesMask( included, excluded, DataSeriesMask.OpenInNewWindow ) )
        coll.Add( InteractivitySettings.OpenInNewWindow );
      if( MatchesMask( included, excluded, DataSeriesMask.URLs ) )
        coll.Add( InteractivitySettings.URLs );

      if( !coll.IsAligned() )
      {
        if( forceAlign )
          coll.Align();
      }

      return coll;
    }

    #endregion

    #region Internal methods & properties

    /// <summary>
    /// Expands a format template for one category. %Value and %Label are taken from the data
    /// series, and %IndexValue is the zero-based index. %Total, %Percent and %Cumulative are
    /// computed only when their token appears. A null template gives an empty string.
    /// </summary>
    internal override String GetFormattedString( int index, String sFormatString )
    {
      if( sFormatString == null )
        return "";

      String result = sFormatString;

      ReplaceDataSeriesToken( "%Value", ValueDataSeries, index, ref result );
      ReplaceDataSeriesToken( "%Label", LabelDataSeries, index, ref result );

      ReplaceFormattedValue( "%IndexValue", (double)index, IndexFormatting, ref result );

      if( result.IndexOf( "%Total" ) != -1 )
        ReplaceFormattedValue( "%Total", TotalValue, TotalFormatting, ref result );

      if( result.IndexOf( "%Percent" ) != -1 )
      {
        // The percent is a fraction of TotalValue, for example value 5 of total 10 gives 0.5,
        // which PercentFormatting then shows as a percent. When TotalValue is zero, the double
        // division gives infinity or NaN rather than throwing.
        double dPercent = CommonFunctions.ToDouble( ValueDataSeries.GetValueForIndex( index ) ) / TotalValue;
        ReplaceFormattedValue( "%Percent", dPercent, PercentFormatting, ref result );
      }

      if( result.IndexOf( "%Cumulative" ) != -1 )
      {
        // The running total adds only values with the same sign as the current value, from index 0
        // up to this index. Example with values 3, -2, 5: index 2 (value 5) gives 3+5=8, and index
        // 1 (value -2) gives -2. A current value of zero adds only the negative values.
        double dCumulative = 0;
        double dCurrentValue = CommonFunctions.ToDouble( ValueDataSeries.GetValueForIndex( index ) );

        for( int i = 0; i <= index; i ++ )
        {
          if( dCurrentValue > 0 )
          {
            if( CommonFunctions.ToDouble( ValueDataSeries.GetValueForIndex( i ) ) > 0 )
              dCumulative += CommonFunctions.ToDouble( ValueDataSeries.GetValueForIndex( i ) );
          }
          else
          {
            if( CommonFunctions.ToDouble( ValueDataSeries.GetValueForIndex( i ) ) < 0 )
              dCumulative += CommonFunctions.ToDouble( ValueDataSeries.GetValueForIndex( i ) );
          }
        }
        ReplaceFormattedValue( "%Cumulative", dCumulative, CumulativeFormatting, ref result );
      }

      return result;
    }

    /// <summary>
    /// Returns true only if the template stays non-empty after %Label is replaced. For example,
    /// "%Label" with no label at that index becomes "" and returns false, while any other text,
    /// even an unexpanded token, keeps it true.
    /// </summary>
    internal override bool CanProduceFormattedString( int nIndex, String sFormatString )
    {
      if( sFormatString == null )
        return false;

      if( sFormatString.Length == 0 )
        return false;

      // An index past the end of the label series is treated as an empty label, so no out-of-range
      // access happens.
      String strLabel = nIndex < this.LabelDataSeries.Count ? (string)LabelDataSeries[ nIndex ] : "";

      sFormatString = sFormatString.Replace( "%Label", strLabel );

      return sFormatString.Length > 0;
    }

    /// <summary>
    /// The category count is the number of values and does not depend on the label count.
    /// </summary>
    internal override int GetCategoriesCount(
    )
    {
      return ValueDataSeries.Count;
    }

    internal override Object GetMinValue(
    DimensionType DimType,
    int nAxisId
    )
    {
      // Returns DBNull for any dimension not handled below. X starts at category 0, Y is the
      // smallest value, and Z is this series' index.
      Object oRetVal = DBNull.Value;

      switch( DimType )
      {
        case DimensionType.XDimension:
          oRetVal = 0;
          break;

        case DimensionType.YDimension:
          oRetVal = this.ValueDataSeries.GetMinimumValue();
          break;

        case DimensionType.ZDimension:
          oRetVal = this.GetSeriesIndex();
          break;
      }

      return oRetVal;
    }

    internal override Object GetMaxValue(
    DimensionType DimType,
    int nAxisId
    )
    {
      // X ends at the last category index (5 values give 4, and an empty series gives -1). Y is
      // the largest value. Z spans GetSeriesSpan slots from the series index, so index 2 with span
      // 1 gives 2. Unhandled dimensions return 0.
      Object oRetVal = 0;

      switch( DimType )
      {
        case DimensionType.XDimension:
          oRetVal = this.GetCategoriesCount() - 1;
          break;

        case DimensionType.YDimension:
          oRetVal = this.ValueDataSeries.GetMaximumValue();
          break;

        case DimensionType.ZDimension:
          oRetVal = this.GetSeriesIndex() + this.GetSeriesSpan() - 1;
          break;
      }

      return oRetVal;
    }

    /// <summary>
    /// Routes each incoming series by exact mask match to its property setter, so backpointers are
    /// refreshed. A series with an unmatched or combined mask is ignored, and a later series with
    /// the same mask replaces an earlier one.
    /// </summary>
    internal override void SetDataSeries( DataSeriesCollection col )
    {
      foreach( DataSeries ds in col )
      {
        if( ds.Mask == DataSeriesMask.Values )
          Values = ds;
        else if( ds.Mask == DataSeriesMask.Labels )
          Labels = ds;
        else if( ds.Mask == DataSeriesMask.FillEffects )
          this.Appearance.FillEffects = ds;
        else if( ds.Mask == DataSeriesMask.LineProperties )
          this.Appearance.LineProperties = ds;
        else if( ds.Mask == DataSeriesMask.Tooltips )
          this.Interactivity.Tooltips = ds;
        else if( ds.Mask == DataSeriesMask.Cursors )
          this.Interactivity.Cursors = ds;
        else if( ds.Mask == DataSeriesMask.OpenInNewWindow )
          this.Interactivity.OpenInNewWindow = ds;
        else if( ds.Mask == DataSeriesMask.URLs )
          this.Interactivity.URLs = ds;
      }
    }

    /// <summary>
    /// Adds one legend item per category that can produce valid values. Empty points in Marker mode
    /// take the empty-point marker style, and all other points take the regular style.
    /// </summary>
    internal override void PopulateLegendDataPoints()
    {
      int nCatCount = this.GetCategoriesCount();

      for( int i = 0; i < nCatCount; i ++ )
      {
        this.CurrentDataPoint.Index = i;

        if( CurrentDataPoint.CanProduceValidValues() )
        {
          this.CurrentDataPoint.CheckForEmptyDP();

          if( this.CurrentDataPoint.IsEmpty && this.EmptyPointsSettings.mode == EmptyDataPointsAppearanceMode.Marker )
            PopulateLegendWithEmptyDataPoint();
          else
            PopulateLegendWithRegularDataPoint();
        }
      }
    }

    /// <summary>
    /// Builds a legend item for a regular point. The point's appearance is computed only when
    /// markers are hidden or a legend line is drawn, because visible markers supply the border and
    /// fill instead. The item text comes from the legend format, and the same text is used as its
    /// tooltip.
    /// </summary>
    internal virtual void PopulateLegendWithRegularDataPoint()
    {
      LegendMarkShape curLegendMarkShape = this.GetLegendMarkShape();

      LegendDataItem ldi = new LegendDataItem( curLegendMarkShape );

      bool bUsesMarkers = MarkerSettings.isVisible;

      if( !bUsesMarkers || this.HasLegendLine() )
      {
        CurrentDataPoint.CalculateForAppearance();
        CurrentDataPoint.DetermineAppearance();
      }

      GetLegendLineInfo( out ldi.lineInfo );

      if( curLegendMarkShape != LegendMarkShape.None )
      {
        if( bUsesMarkers )
        {
          ldi.border = MarkerSettings.Border;
          ldi.fillEffect = MarkerSettings.FillEffect;
        }
        else
        {
          ldi.border = CurrentDataPoint.border;
          ldi.fillEffect = CurrentDataPoint.fillEffect;
        }
      }

      ldi.Text = this.GetFormattedString( CurrentDataPoint.Index, Legend.formatString );

      ldi.Interactivity.Tooltip = ldi.Text;

      OwnerChart.legend.Data.Items.AddItem( ldi );
    }

    /// <summary>
    /// Legend item for an empty point drawn as a marker. The shape, fill and border come from the
    /// empty-point marker settings, with a zero-width line.
    /// </summary>
    internal virtual void PopulateLegendWithEmptyDataPoint()
    {
      LegendMarkShape curLegendMarkShape = this.GetLegendMarkShape();
      LegendDataItem ldi = null;

      // This replaces the shape read above with the shape mapped from the empty-point marker
      // style.
      curLegendMarkShape = SeriesBase.GetPointLegendMarkShape( this.EmptyDataPointsAppearance.Markers.Style );
      ldi = new LegendDataItem( curLegendMarkShape );

      ldi.fillEffect = this.EmptyDataPointsAppearance.Markers.FillEffect;
      ldi.border = this.EmptyDataPointsAppearance.Markers.Border;
      ldi.lineInfo.Width = 0;

      ldi.Text = this.GetFormattedString( CurrentDataPoint.Index, Legend.formatString );

      ldi.Interactivity.Tooltip = ldi.Text;

      OwnerChart.legend.Data.Items.AddItem( ldi );
    }

    #region 3D methods

    /// <summary>
    /// Flags for what to draw for the current data point in the current 3D pass: the point's own
    /// geometry, its marker, and the data label arrow.
    /// </summary>
    private struct RenderState
    {
      internal bool RenderPolygons;
      internal bool RenderFillEffect;
      internal bool RenderArrow;
    }

    /// <summary>
    /// Fills the flags for the current pass and returns true if anything is to be drawn. Opaque and
    /// shadow passes look at polygons and marker fill. The lines pass looks at outlines, marker
    /// borders and the label arrow. For any other pass, the fields keep the values from the
    /// previous call, because the struct is reused inside the loops.
    /// </summary>
    private bool DetermineRenderState( SceneGL scene, ref RenderState state )
    {
      switch( this.CurrentRenderPass )
      {
        case RenderPass.Opaque:
        case RenderPass.Shadows:
          state.RenderPolygons = this.CurrentDataPoint.CanRenderPolygons( scene );
          state.RenderFillEffect = this.MarkerSettings.isVisible && scene.CanRenderFE( this.MarkerSettings.fillEffect );
          state.RenderArrow = false;
          break;

        case RenderPass.Lines:
          state.RenderPolygons = this.CurrentDataPoint.CanRenderLines();
          state.RenderFillEffect = this.MarkerSettings.isVisible && this.MarkerSettings.border.CanRender();
          state.RenderArrow = this.CanRenderFormattedLabel( this.CurrentDataPoint );
          break;
      }
      return state.RenderPolygons || state.RenderFillEffect || state.RenderArrow;
    }

    /// <summary>
    /// Draws each category independently in 3D. An empty point in Marker mode gets only the
    /// empty-point marker, if the pass can draw its fill (non-line passes) or its border (lines
    /// pass). Other points get their appearance and render state decided first. Calculate runs only
    /// when something will be drawn. The event sink is set before drawing so hit-testing maps back
    /// to the category index.
    /// </summary>
    internal void RenderDataPoints( SceneGL scene, RenderPass rp )
    {
      this.CategoryCount = this.GetCategoriesCount();

      if( this.CategoryCount <= 0 )
        return;

      this.CurrentRenderPass = rp;

      if( !this.BeforeRender( scene ) )
        return;

      int nStart = 0;
      int i = 1;
      int nFinish = this.CategoryCount;

      RenderState state = new RenderState();
      // The loop always runs forward from 0 with step 1; the start, step and end variables only
      // express that.
      for( int nIndex = nStart; nIndex != nFinish; nIndex = nIndex + i )
      {
        this.CurrentDataPoint.Index = nIndex;

        if( this.CurrentDataPoint.CanProduceValidValues() )
        {
          this.CurrentDataPoint.CheckForEmptyDP();

          if( this.CurrentDataPoint.IsEmpty && this.EmptyPointsSettings.mode == EmptyDataPointsAppearanceMode.Marker )
          {
            Markers emptyMarkersAppearance = this.EmptyPointsSettings.markers;

            if( ( CurrentRenderPass != RenderPass.Lines && scene.CanRenderFE( emptyMarkersAppearance.fillEffect ) ) ||
                ( CurrentRenderPass == RenderPass.Lines && emptyMarkersAppearance.border.CanRender() ) )
            {
              scene.SetEventSink( InteractivitySettings, nIndex );
              this.CurrentDataPoint.Calculate();

              this.DrawMarker3D(
                scene,
                this.CurrentDataPoint,
                emptyMarkersAppearance );
            }
          }
          else
          {
            // Appearance has to be decided before DetermineRenderState, which checks whether the
            // point's polygons or lines can be drawn.
            this.CurrentDataPoint.CalculateForAppearance();
            this.CurrentDataPoint.DetermineAppearance();

            if( this.DetermineRenderState( scene, ref state ) )
            {
              scene.SetEventSink( InteractivitySettings, nIndex );
              this.CurrentDataPoint.Calculate();

              if( state.RenderPolygons )
                RenderDataPoint( scene );

              if( state.RenderFillEffect )
              {
                this.DrawMarker3D(
                  scene,
                  this.CurrentDataPoint,
                  this.MarkerSettings );
              }

              if( state.RenderArrow )
                RenderDataLabelArrow( scene, CurrentDataPoint );
            }
          }
        }
      }
    }

    /// <summary>
    /// Draws a point and the segment to its neighbour for each category in 3D, as a closed loop.
    /// The next index wraps with modulo, so with 3 categories the segments are 0→1, 1→2 and 2→0,
    /// and the last one goes to RenderLoopSegment. With one category, the current and next cursors
    /// are separate objects that both point at index 0.
    /// </summary>
    internal void RenderSegments( SceneGL scene, RenderPass rp )
    {
      this.CategoryCount = this.GetCategoriesCount();

      if( this.CategoryCount <= 0 )
        return;

      this.CurrentRenderPass = rp;

      if( !this.BeforeRender( scene ) )
        return;

      bool bCalled;
      bool bMustRenderSegment;
      bool bDataPointRendered = false;
      bool bSegmentRendered = false;
      SeriesPoints.DataPoint tempDataPoint = null;
      RenderState state = new RenderState();

      // The first current cursor and its validity are set before the loop. After that, each
      // iteration gets them by rotation instead of recomputing them.
      CurrentDataPoint.Index = 0;

      m_bValidCurDataPoint = CurrentDataPoint.CanProduceValidValues();
      m_bValidPrevDataPoint = false;

      for( int i = 0; i < this.CategoryCount; i ++ )
      {
        NextDataPoint.Index = (i + 1) % this.CategoryCount;
        m_bValidNextDataPoint = NextDataPoint.CanProduceValidValues();

        bSegmentRendered = false;

        if( m_bValidCurDataPoint )
        {
          CurrentDataPoint.CheckForEmptyDP();
          NextDataPoint.CheckForEmptyDP();

          // bCalled marks an empty point drawn only as an empty-point marker. A segment is drawn
          // only if the next point is valid and either both ends are non-empty or the mode is not
          // Marker.
          bCalled = this.CurrentDataPoint.IsEmpty && this.EmptyPointsSettings.mode == EmptyDataPointsAppearanceMode.Marker;
          bMustRenderSegment = m_bValidNextDataPoint && ( ( !this.CurrentDataPoint.IsEmpty && !this.NextDataPoint.IsEmpty ) || this.EmptyPointsSettings.mode != EmptyDataPointsAppearanceMode.Marker );

          // Appearance is skipped only for a marker-only empty point with no segment, because
          // nothing else reads it in that case.
          if( bMustRenderSegment || !bCalled )
          {
            CurrentDataPoint.CalculateForAppearance();
            CurrentDataPoint.DetermineAppearance();
          }

          scene.SetEventSink( InteractivitySettings, i );

          if( bMustRenderSegment )
          {
            NextDataPoint.CalculateForAppearance();
            NextDataPoint.DetermineAppearance();

            // The segment appearance is taken from both endpoint appearances, so both
            // DetermineAppearance calls must come first.
            this.SegmentStyleRenderer.DetermineAppearance( CurrentDataPoint, NextDataPoint );

            if( this.SegmentStyleRenderer.CanRender( scene, rp ) )
            {
              // bDataPointRendered means the current cursor was already calculated as the previous
              // step's next endpoint, so Calculate is not repeated.
              if( !bDataPointRendered )
              {
                CurrentDataPoint.Calculate();
                bDataPointRendered = true;
              }

              NextDataPoint.Calculate();
              bSegmentRendered = true;

              if( this.NextDataPoint.Index == 0 )
                RenderLoopSegment( scene );
              else
                RenderSegment( scene );
            }
          }

          if( bCalled )
          {
            Markers emptyMarkersAppearance = this.EmptyPointsSettings.markers;

            if( ( CurrentRenderPass != RenderPass.Lines && scene.CanRenderFE( emptyMarkersAppearance.fillEffect ) ) ||
                ( CurrentRenderPass == RenderPass.Lines && emptyMarkersAppearance.border.CanRender() ) )
            {
              if( !bDataPointRendered )
              {
                CurrentDataPoint.Calculate();
                bDataPointRendered = true;
              }

              this.DrawMarker3D(
                scene,
                CurrentDataPoint,
                emptyMarkersAppearance );
            }
          }
          else if( this.DetermineRenderState( scene, ref state ) )
          {
            if( !bDataPointRendered )
            {
              CurrentDataPoint.Calculate();
              bDataPointRendered = true;
            }

            if( state.RenderPolygons )
              RenderDataPoint( scene );

            if( state.RenderFillEffect )
            {
              this.DrawMarker3D(
                scene,
                CurrentDataPoint,
                this.MarkerSettings );
            }

            if( state.RenderArrow )
              RenderDataLabelArrow( scene, CurrentDataPoint );
          }
        }

        // Rotates the cursors: next becomes current and the old previous object is reused as the
        // new next. The validity flags shift the same way. A drawn segment means the new current
        // is already calculated.
        tempDataPoint = this.PreviousDataPoint;
        this.PreviousDataPoint = this.CurrentDataPoint;
        this.CurrentDataPoint = this.NextDataPoint;
        this.NextDataPoint = tempDataPoint;

        this.m_bValidPrevDataPoint = this.m_bValidCurDataPoint;
        this.m_bValidCurDataPoint = this.m_bValidNextDataPoint;
        bDataPointRendered = bSegmentRendered;
      }
    }

    #region Overrides

    /// <summary>
    /// By default a 3D render draws independent points. RenderSegments is the connected-point
    /// variant.
    /// </summary>
    internal override void Render( SceneGL scene, RenderPass rp )
    {
      this.RenderDataPoints( scene, rp );
    }

    /// <summary>
    /// Draws data labels for valid points, skipping points that are empty in Marker mode.
    /// </summary>
    internal override void RenderTexts( SceneGL scene )
    {
      int nCatCount = this.GetCategoriesCount();
      for( int i = 0; i < nCatCount; i ++ )
      {
        this.CurrentDataPoint.Index = i;

        if( CurrentDataPoint.CanProduceValidValues() )
        {
          if( this.EmptyPointsSettings.mode != EmptyDataPointsAppearanceMode.Marker || !this.CurrentDataPoint.CheckIsEmpty() )
          {
            scene.SetEventSink( InteractivitySettings, i );
            RenderDataLabel( scene, CurrentDataPoint );
          }
        }
      }
    }

    /// <summary>
    /// Recomputes TotalValue as the sum over indices 0 to Count-1, or 0 when there are no values.
    /// For example, values 2, 3 and 5 give 10. The base always returns true, and a false return
    /// from an override makes the render entry points draw nothing.
    /// </summary>
    internal virtual bool BeforeRender( SceneGL scene )
    {
      if( this.ValueDataSeries.Count != 0 )
      {
        DataSeriesSubset dsset = new DataSeriesSubset();
        dsset.AddRange( 0, this.ValueDataSeries.Count - 1 );

        this.TotalValue = this.ValueDataSeries.Evaluate( "sum", dsset );
      }
      else
        this.TotalValue = 0;

      return true;
    }

    /// <summary>
    /// Empty drawing hooks; concrete series put their geometry here.
    /// </summary>
    internal virtual void RenderDataPoint( SceneGL scene )
    {
    }

    internal virtual void RenderSegment( SceneGL scene )
    {
    }

    internal virtual void RenderLoopSegment( SceneGL scene )
    {
    }

    #endregion


    #endregion


    #region 2D methods

    /// <summary>
    /// Draws each category independently in 2D. Points that must not be drawn per
    /// MustRenderDataPoint2D are skipped. The label arrow is drawn before the point body and is
    /// left out of the shadow pass.
    /// </summary>
    internal void RenderDataPoints2D( SceneGDI scene, RenderPass rp )
    {
      this.CategoryCount = this.GetCategoriesCount();

      if( this.CategoryCount <= 0 )
        return;

      this.CurrentRenderPass = rp;

      if( !this.BeforeRender2D( scene ) )
        return;

      int nStart = 0;
      int i = 1;
      int nFinish = this.CategoryCount;

      for( int nIndex = nStart; nIndex != nFinish; nIndex = nIndex + i )
      {
        this.CurrentDataPoint.Index = nIndex;

        if( CurrentDataPoint.CanProduceValidValues() )
        {
          CurrentDataPoint.CheckForEmptyDP();

          if( this.MustRenderDataPoint2D() )
          {
            this.CurrentDataPoint.Calculate();
            this.CurrentDataPoint.DetermineAppearance();

            scene.SetEventSink( InteractivitySettings, nIndex );

            if( rp != RenderPass.Shadows )
            {
              if( CanRenderFormattedLabel( CurrentDataPoint ) )
                RenderDataLabelArrow2D( scene, CurrentDataPoint );
            }

            RenderDataPoint2D( scene, rp );
          }
        }
      }
    }

    /// <summary>
    /// Same per-point 2D drawing, but in an order chosen by sorting category indices.
    /// </summary>
    internal void RenderSortedDataPoints2D( SceneGDI scene, RenderPass rp )
    {
      this.CategoryCount = this.GetCategoriesCount();

      if( this.CategoryCount <= 0 )
        return;

      this.CurrentRenderPass = rp;

      if( !this.BeforeRender2D( scene ) )
        return;

      int[] arrIndexes = new int[ this.CategoryCount ];

      for( int i = 0; i < this.CategoryCount; i ++ )
        arrIndexes[ i ] = i;

      // This series is passed as the comparer, and the sort order becomes the draw order. The cast
      // throws InvalidCastException if the concrete series does not implement IComparer.
      Array.Sort( arrIndexes, (IComparer)this );

      for( int i = 0; i < this.CategoryCount; i ++ )
      {
        this.CurrentDataPoint.Index = arrIndexes[ i ];

        if( this.CurrentDataPoint.CanProduceValidValues() )
        {
          this.CurrentDataPoint.CheckForEmptyDP();

          if( this.MustRenderDataPoint2D() )
          {
            this.CurrentDataPoint.Calculate();
            this.CurrentDataPoint.DetermineAppearance();

            scene.SetEventSink( InteractivitySettings, this.CurrentDataPoint.Index );

            if( rp != RenderPass.Shadows )
            {
              if( CanRenderFormattedLabel( CurrentDataPoint ) )
                RenderDataLabelArrow2D( scene, CurrentDataPoint );
            }

            RenderDataPoint2D( scene, rp );
          }
        }
      }
    }

    /// <summary>
    /// The 2D form of the connected-loop walk, using the same cursor rotation and wrap-around to
    /// index 0. The segment is drawn before the point body, so the point is painted over the
    /// segment.
    /// </summary>
    internal void RenderSegments2D( SceneGDI scene, RenderPass rp )
    {
      this.CategoryCount = this.GetCategoriesCount();

      if( this.CategoryCount <= 0 )
        return;

      this.CurrentRenderPass = rp;

      if( !this.BeforeRender2D( scene ) )
        return;

      bool bSegmentRendered = false;
      bool bDataPointRendered = false;
      SeriesPoints.DataPoint tempDataPoint = null;

      CurrentDataPoint.Index = 0;

      m_bValidCurDataPoint = CurrentDataPoint.CanProduceValidValues();
      m_bValidPrevDataPoint = false;

      for( int i = 0; i < this.CategoryCount; i ++ )
      {
        NextDataPoint.Index = (i + 1) % this.CategoryCount;
        m_bValidNextDataPoint = NextDataPoint.CanProduceValidValues();

        bSegmentRendered = false;

        if( m_bValidCurDataPoint )
        {
          scene.SetEventSink( InteractivitySettings, i );

          CurrentDataPoint.CheckForEmptyDP();
          NextDataPoint.CheckForEmptyDP();

          if( m_bValidNextDataPoint && this.MustRenderSegment2D() )
          {
            // Calculate and DetermineAppearance run together here. The flag stops both from
            // running a second time for a point already prepared as the previous segment's
            // endpoint.
            if( !bDataPointRendered )
            {
              CurrentDataPoint.Calculate();
              CurrentDataPoint.DetermineAppearance();
              bDataPointRendered = true;
            }

            NextDataPoint.Calculate();
            NextDataPoint.DetermineAppearance();
            bSegmentRendered = true;

            this.SegmentStyleRenderer.DetermineAppearance( CurrentDataPoint, NextDataPoint );

            if( this.NextDataPoint.Index == 0 )
              RenderLoopSegment2D( scene, rp );
            else
              RenderSegment2D( scene, rp );
          }

          if( this.MustRenderDataPoint2D() )
          {
            if( !bDataPointRendered )
            {
              CurrentDataPoint.Calculate();
              CurrentDataPoint.DetermineAppearance();
              bDataPointRendered = true;
            }

            if( rp != RenderPass.Shadows )
            {
              if( CanRenderFormattedLabel( CurrentDataPoint ) )
                RenderDataLabelArrow2D( scene, CurrentDataPoint );
            }

            RenderDataPoint2D( scene, rp );
          }
        }

        tempDataPoint = this.PreviousDataPoint;
        this.PreviousDataPoint = this.CurrentDataPoint;
        this.CurrentDataPoint = this.NextDataPoint;
        this.NextDataPoint = tempDataPoint;

        this.m_bValidPrevDataPoint = this.m_bValidCurDataPoint;
        this.m_bValidCurDataPoint = this.m_bValidNextDataPoint;
        bDataPointRendered = bSegmentRendered;
      }
    }

    #region Overrides

    internal override void Render2D( SceneGDI scene, RenderPass rp )
    {
      this.RenderDataPoints2D( scene, rp );
    }

    /// <summary>
    /// Draws 2D data labels for valid points, skipping points that are empty in Marker mode.
    /// </summary>
    internal override void RenderTexts2D( SceneGDI scene )
    {
      int nCatCount = this.GetCategoriesCount();
      for( int i = 0; i < nCatCount; i ++ )
      {
        this.CurrentDataPoint.Index = i;

        if( CurrentDataPoint.CanProduceValidValues() )
        {
          if( this.EmptyPointsSettings.mode != EmptyDataPointsAppearanceMode.Marker || !this.CurrentDataPoint.CheckIsEmpty() )
          {
            scene.SetEventSink( InteractivitySettings, i );
            RenderDataLabel2D( scene, CurrentDataPoint );
          }
        }
      }
    }

    /// <summary>
    /// Draws markers as a separate pass. Empty points in Marker mode always get the empty-point
    /// marker. Other points get the series marker only when markers are visible.
    /// </summary>
    internal override void RenderMarkers2D( SceneGDI scene, RenderPass rp )
    {
      int nCatCount = this.GetCategoriesCount();
      for( int i = 0; i < nCatCount; i ++ )
      {
        this.CurrentDataPoint.Index = i;

        if( CurrentDataPoint.CanProduceValidValues() )
        {
          if( this.EmptyPointsSettings.mode == EmptyDataPointsAppearanceMode.Marker && CurrentDataPoint.CheckIsEmpty() )
          {
            scene.SetEventSink( InteractivitySettings, i );

            CurrentDataPoint.Calculate();

            this.DrawMarker2D(
              scene,
              CurrentDataPoint,
              this.EmptyPointsSettings.markers,
              rp );
          }
          else if( this.MarkerSettings.isVisible )
          {
            scene.SetEventSink( InteractivitySettings, i );

            CurrentDataPoint.Calculate();

            this.DrawMarker2D(
              scene,
              CurrentDataPoint,
              this.MarkerSettings,
              rp );
          }
        }
      }
    }

    /// <summary>
    /// Does nothing when no shadow is set. Otherwise it draws points and markers in the shadow pass
    /// with the shadow brush and pen active, then clears the shadow so later drawing is not
    /// shadowed.
    /// </summary>
    internal override void RenderShadows2D( SceneGDI scene )
    {
      if( ShadowSettings.m_nType == ShadowType.None )
        return;

      scene.ActivateShadow( ShadowSettings );

      scene.ActivateShadowPen( ShadowSettings );
      Render2D( scene, RenderPass.Shadows );

      RenderMarkers2D( scene, RenderPass.Shadows );

      scene.ActivateShadow( null );
    }

    /// <summary>
    /// 2D pre-render hook. Unlike BeforeRender, the base does not recompute TotalValue.
    /// </summary>
    internal virtual bool BeforeRender2D( SceneGDI scene )
    {
      return true;
    }

    internal virtual void RenderDataPoint2D( SceneGDI scene, RenderPass rp )
    {
    }

    internal virtual void RenderSegment2D( SceneGDI scene, RenderPass rp )
    {
    }

    internal virtual void RenderLoopSegment2D( SceneGDI scene, RenderPass rp )
    {
    }

    #endregion

    /// <summary>
    /// A non-empty point is always drawn. An empty point is drawn in Normal or DifferentAppearance
    /// mode. In Marker mode it is skipped, because RenderMarkers2D draws it, and any other mode
    /// also skips it.
    /// </summary>
    protected bool MustRenderDataPoint2D()
    {
      if( !CurrentDataPoint.IsEmpty )
        return true;

      switch( this.EmptyPointsSettings.mode )
      {
        case EmptyDataPointsAppearanceMode.DifferentAppearance:
        case EmptyDataPointsAppearanceMode.Normal:
          return true;
        case EmptyDataPointsAppearanceMode.Marker:
          return false;
      }

      return false;
    }

    /// <summary>
    /// Same segment rule as the 3D loop: both ends non-empty, or a mode other than Marker. The
    /// caller checks the next point's validity separately.
    /// </summary>
    protected bool MustRenderSegment2D()
    {
      return ( !this.NextDataPoint.IsEmpty && !this.CurrentDataPoint.IsEmpty ) || this.EmptyPointsSettings.mode != EmptyDataPointsAppearanceMode.Marker;
    }

    #endregion

    #endregion
  }
}
