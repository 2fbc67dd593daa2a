using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.InteropServices;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Utilities;
using Xceed.Chart.Standard;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Graphics2D.Shapes;
using Charting.Ranges;
using SeriesAggregation;

namespace Xceed.Chart.Core
{
  /// <summary>
  /// Exposes an automatic dual COM interface and is serializable; fields marked NonSerialized are
  /// rebuilt by CreateNonSerializedObjects after deserialization instead of being persisted.
  /// </summary>
  [ClassInterface( ClassInterfaceType.AutoDual ), Serializable()]
  public class LineSeries : XYScatterSeries
  {
    internal LineSeriesStyle SeriesStyle;
    internal MultiLineMode MultiMode;
    internal int DepthPct;
    internal float LineWidthValue;
    internal FillEffect LineFill;
    internal LineProperties BorderProps;
    internal bool HasZValues;
    internal DataSeries ZSeries;

    /// <summary>
    /// Per-render grouping cache, recreated on demand and refreshed in PrepareForRender before any
    /// label formatting or range queries that read its GroupCalculator.
    /// </summary>
    [NonSerialized]
    [ChildField]
    internal SeriesCache SeriesData;

    /// <summary>
    /// Set by SeriesData.Update during PrepareForRender and later passed to SumPositiveAndNegative,
    /// so cumulative label totals depend on a prepare pass having run first.
    /// </summary>
    [NonSerialized]
    internal int RenderIndex;

    [EditorBrowsable( EditorBrowsableState.Never )]
    public LineSeries()
      : base()
    {
      // Assigned through the LineStyle property, which only writes SeriesStyle, so this matches
      // the DefaultValue attribute of the property.
      LineStyle = LineSeriesStyle.Line;
      DepthPct = 50;
      LineWidthValue = 1.0f;
      MultiMode = MultiLineMode.Series;

      // Z values live in their own double series tagged with the ZValues mask; SetDataSeries and
      // GetDataSeries find and include it by that mask.
      ZSeries =
         new DataSeries( DataSeriesType.Double,
         "Z Values",
         DataSeriesMask.ZValues );

      LineFill = new FillEffect();
      LineFill.SetSolidColor( Color.Red );
      BorderProps = new LineProperties();
    }

    #region Non Serialized infrastructure

    [EditorBrowsable( EditorBrowsableState.Never )]
    public override void CreateNonSerializedObjects()
    {
      // Base objects are created first; each field below is created only when null, so calling
      // this again after deserialization keeps any existing instances.
      base.CreateNonSerializedObjects();

      if( SeriesData == null )
        SeriesData = new SeriesCache();

      if( PreviousDataPoint == null )
        PreviousDataPoint = new LinePoint();
      if( CurrentDataPoint == null )
        CurrentDataPoint = new LinePoint();
      if( NextDataPoint == null )
        NextDataPoint = new LinePoint();

      if( SegmentStyleRenderer == null )
        SegmentStyleRenderer = new SeriesAppearance();
    }

    #endregion

    #region NonRender Members

    internal override string GetSeriesTypeStr()
    {
      return "Line";
    }

    internal override SeriesType GetSeriesType()
    {
      return SeriesType.Line;
    }

    /// <summary>
    /// Replaces the stacked tokens only when the group holds more than one series, then %ZValue,
    /// then hands the rest to the base class; a null format string yields an empty string.
    /// </summary>
    internal override string GetFormattedString( int index, string sFormatString )
    {
      if( sFormatString == null )
        return "";

      SeriesGroupCalculator DataInfo = SeriesData.GroupCalculator;
      string sFormattedString = sFormatString;

      // invoke multistack functions only if applicable
      if( DataInfo.SeriesIndexes.Count > 1 )
      {
        double Total, Percentage, SumWithPrior;
        double Sum = 0.0;
        double SumStacked = 0.0;

        //overall total value
        double YVal = CommonFunctions.ToDouble( ValueDataSeries.GetValueForIndex( index ) );

        // Sum receives the positive total and SumStacked the negative total at this index; the
        // sign of the point picks which one applies, so a value of -3 is measured against the
        // negative total only.
        DataInfo.GetPositiveAndNegativeTotals( index, ref Sum, ref SumStacked );
        Total = ( YVal >= 0.0 ) ? Sum : SumStacked;

        // No guard on Total: a zero total gives infinity or NaN under double division instead of
        // throwing. Example: Y 20 with a positive total of 80 gives 0.25.
        Percentage = YVal / Total;

        // total value to this point (including prior segments)
        DataInfo.SumPositiveAndNegative( index, RenderIndex, ref Sum, ref SumStacked );
        SumWithPrior = ( YVal >= 0.0 ) ? Sum : SumStacked;
        // The prior sum excludes this point, so the point's own value is added. Example: prior
        // positive sum 30 and Y 20 give 50.
        SumWithPrior += YVal;

        ReplaceFormattedValue(
           "%TotalForward",
           Total,
           TotalFormatting,
           ref sFormattedString );

        ReplaceFormattedValue(
           "%PercentOverall",
           Percentage,
           PercentFormatting,
           ref sFormattedString );

        ReplaceFormattedValue(
           "%TotalBackward",
           SumWithPrior,
           CumulativeFormatting,
           ref sFormattedString );
      }

      // Runs for every series, grouped or not, so %ZValue is replaced even for a single line.
      ReplaceDataSeriesToken(
         "%ZValue",
         ZSeries,
         index,
         ref sFormattedString );

      // The base call runs last so its tokens are replaced only after the line-specific ones
      // above.
      sFormattedString = base.GetFormattedString( index, sFormattedString );

      return sFormattedString;
    }

    internal override object GetMinValue( DimensionType dimType, int nAxisId )
    {
      // The Y range comes from the group calculator, so stacked modes report the stacked extent
      // and not this series' raw values alone.
      if( dimType == DimensionType.YDimension )
        return SeriesData.GroupCalculator.GetMinimumValue();

      if( dimType == DimensionType.ZDimension )
      {
        // Without custom Z values the Z dimension collapses to 0 for both min and max.
        if( HasZValues )
          return ZSeries.GetMinimumValue();
        return 0;
      }

      return base.GetMinValue( dimType, nAxisId );
    }

    internal override object GetMaxValue( DimensionType dimType, int nAxisId )
    {
      if( dimType == DimensionType.YDimension )
        return SeriesData.GroupCalculator.GetMaximumValue();

      if( dimType == DimensionType.ZDimension )
      {
        if( HasZValues )
          return ZSeries.GetMaximumValue();
        return 0;
      }

      return base.GetMaxValue( dimType, nAxisId );
    }

    /// <summary>
    /// Does nothing when inflate margins are off; otherwise the range is cleared and rebuilt from
    /// markers and line thickness.
    /// </summary>
    internal override void GetInflateMinMax( Axis axis, ValueRange info )
    {
      if( !InflateMarginsEnabled )
        return;

      info.Reset();

      if( MarkerSettings.IsActive )
      {
        info.ExtendByAxisOffset( axis, MarkerSettings.OffsetValue );
        info.ExtendForVerticalAxis( axis, MarkerSettings.RelativeTo );
        // With automatic depth the marker depth is left out and the category axis is not widened
        // for it.
        if( !MarkerSettings.AutoDepth )
          info.ExtendForCategoryAxis( axis, MarkerSettings.DepthValue );
      }

      // Plain lines take no extra room; tape, tube and ellipsoid need their thickness included.
      if( SeriesStyle != LineSeriesStyle.Line )
      {
        // With custom Z the shape sits at an exact Z position, so only half the line width is
        // added on each side of the category axis.
        if( HasZValues )
        {
          // Since the shape is a line
          // this value is necessary so that the box
          // encompasses the line
          info.ExtendForCategoryAxis( axis, LineWidthValue / 2.0f );
        }
        else
        {
          // add the line size
          info.ExtendForSeriesEdges( axis, this, DepthPct );
        }
      }
    }

    /// <summary>
    /// Widens a range whose min equals max so the axis has a span. Example: both at 5 become 4 to 6
    /// for Series and Overlaped; Stacked only raises the max to 6, and other modes are left
    /// unchanged.
    /// </summary>
    internal override void GetEqualMinMaxInflate( ref double rMin, ref double rMax )
    {
      switch( MultiMode )
      {
        case MultiLineMode.Series:
        case MultiLineMode.Overlaped:
          rMin -= 1.0;
          rMax += 1.0;
          break;

        case MultiLineMode.Stacked:
          rMax += 1.0;
          break;

        default:
          break;
      }
    }

    /// <summary>
    /// Stacked or overlapped lines share the index of the nearest earlier line in Series mode, so
    /// they are drawn in the same slot.
    /// </summary>
    internal override int GetSeriesIndex()
    {
      // for single lines, map each one to an individual index
      if( MultiMode == MultiLineMode.Series )
        return base.GetSeriesIndex();

      // retrieve the first line in the series to determine the segment number
      SeriesBase series;
      int nSeries = OwnerSeriesCollection.FindIndex( this );
      // Walks backwards from this series; non-line series are skipped.
      for( int i = nSeries - 1; i >= 0; --i )
      {
        series = OwnerSeriesCollection[ i ];
        if( series.GetSeriesType() == SeriesType.Line )
        {
          LineSeries loopLS = (LineSeries)series;
          if( loopLS.MultiLineMode == MultiLineMode.Series )
            return loopLS.GetSeriesIndex();
        }
      }

      // if no single line is found then generate an error condition
      return -1;
    }

    /// <summary>
    /// Only a Series-mode line that is first in its group takes one slot; grouped members take
    /// none, so a group counts once.
    /// </summary>
    internal override int GetSeriesSpan()
    {
      // only return span if its the first line in a series or single line
      if( MultiMode == MultiLineMode.Series )
      {
        if( !SeriesData.IsFirstInGroup() )
          return 0;
        return 1;
      }

      return 0;
    }

    #endregion

    #region Legend Functions

    internal override void PopulateLegendSeries()
    {
      LegendDataItem item = new LegendDataItem();
      item.Text = SeriesName;
      item.MarkShape = GetLegendMarkShape();
      if( MarkerSettings.IsActive )
      {
        item.PointBorder = MarkerSettings.Border;
        item.PointFillEffect = MarkerSettings.FillEffect;
        // With markers active the legend shows the marker, and the line border is still attached
        // for the line sample.
        item.LineProperties = BorderProps;
      }
      else
      {
        switch( SeriesStyle )
        {
          case LineSeriesStyle.Line:
            item.LineProperties = BorderProps;
            break;

          default:
            // Zero-width black line properties, so styles other than Line show no line sample in
            // the legend.
            item.LineProperties = new LineProperties( 0, Color.Black );
            break;
        }

        item.PointBorder = BorderProps;
        item.PointFillEffect = LineFill;
      }
      OwnerChart.ChartLegend.Data.Items.AddItem( item );
    }

    internal override LegendMarkShape GetLegendMarkShape()
    {
      if( MarkerSettings.IsActive )
        return SeriesBase.GetPointLegendMarkShape( MarkerSettings.MarkerStyle );

      if( SeriesStyle == LineSeriesStyle.Line )
        return LegendMarkShape.None;

      return LegendMarkShape.Rectangle;
    }

    internal override void GetLegendLineInfo( out LineProperties lp )
    {
      // show this point if line or point are visible
      if( SeriesStyle == LineSeriesStyle.Line || MarkerSettings.Visible )
      {
        lp = CurrentDataPoint.BorderProperties;
        return;
      }

      base.GetLegendLineInfo( out lp );
    }

    internal override bool HasLegendLine()
    {
      return ( SeriesStyle == LineSeriesStyle.Line );
    }

    #endregion

    #region Render Functions

    internal override void PrepareForRender()
    {
      base.PrepareForRender();

      // Must follow the base prepare; this fills the group calculator and RenderIndex that
      // formatting and range queries read.
      SeriesData.Update( this, OwnerChart.Series, ref RenderIndex );
    }

    internal override int GetCategoriesCount()
    {
      int nCount = base.GetCategoriesCount();
      // Drawn categories are limited to the shorter of the base count and the Z values, so a
      // shorter Z series cuts off the trailing points.
      if( HasZValues )
        nCount = Math.Min( nCount, ZValues.Count );
      return nCount;
    }

    internal override void SetDataSeries( DataSeriesCollection col )
    {
      base.SetDataSeries( col );
      // retrieve the z-values
      foreach( DataSeries ds in col )
      {
        // If several series carry the ZValues mask, the last one in the collection wins.
        if( ds.Mask == DataSeriesMask.ZValues )
          ZValues = ds;
      }
    }

    /// <summary>
    /// Scene rendering.
    /// </summary>
    internal override void Render( SceneGL scene, RenderPass rp )
    {
      RenderSegments( scene, rp );
    }

    /// <summary>
    /// Rendering of data point joints.
    /// </summary>
    internal override void RenderDataPoint( SceneGL scene )
    {
      switch( SeriesStyle )
      {
        default:
          break;
        case LineSeriesStyle.Line:
          // Joints are drawn only in the main pass, as round points the width of the border, to
          // fill gaps between thick segments.
          if( ( CurrentRenderPass == RenderPass.Main ) &&
             CurrentDataPoint.BorderProperties.CanRender() )
          {
            Color pLineColor = CurrentDataPoint.BorderProperties.Color;

            CurrentDataPoint.GetCenter( ref scene.Point.v );

            scene.Point.PointSize = (float)CurrentDataPoint.BorderProperties.Width;
            scene.SetColorNF( ref pLineColor );
            scene.Point.RenderBorder();
          }

          break;
      }
    }

    /// <summary>
    /// The render segment for lines in 3D.
    /// </summary>
    internal override void RenderSegment( SceneGL scene )
    {
      float fLength = 0;
      float fSize = 0;

      Vector vCurrent = new Vector();
      Vector vNext = new Vector();
      Vector vLength = new Vector();

      switch( SeriesStyle )
      {
        default:
          break;
        case LineSeriesStyle.Line:
          if( ( CurrentRenderPass == RenderPass.Main ) &&
             ( SegmentStyleRenderer.LineAppearance.CanRender() ) )
          {
            CurrentDataPoint.GetCenter( ref scene.Line.v1 );
            NextDataPoint.GetCenter( ref scene.Line.v2 );

            scene.ActivateLineProperties( SegmentStyleRenderer.LineAppearance );
            scene.Line.RenderBorder();
          }
          break;

        // The tape spans plus and minus half the depth along Z at each end, at the Top of each
        // point, so it is a flat ribbon that follows the data.
        case LineSeriesStyle.Tape: // render a quad
          fSize = GetSeriesDepth() / 2;

          GL2SidedQuad quad = scene.Quad2S;
          float fX = CurrentDataPoint.GetXCenter();
          float fZ = CurrentDataPoint.GetZCenter();
          float fNextX = NextDataPoint.GetXCenter();
          float fNextZ = NextDataPoint.GetZCenter();

          quad.v1.SetXYZ( fX, CurrentDataPoint.Top, fZ - fSize );
          quad.v2.SetXYZ( fX, CurrentDataPoint.Top, fZ + fSize );
          quad.v3.SetXYZ( fNextX, NextDataPoint.Top, fNextZ + fSize );
          quad.v4.SetXYZ( fNextX, NextDataPoint.Top, fNextZ - fSize );
          scene.RenderPrimitive( quad, SegmentStyleRenderer.FillAppearance,
             SegmentStyleRenderer.LineAppearance );

          break;
        case LineSeriesStyle.Tube:
          fSize = GetSeriesDepth();
          // retrieve the segment position
          CurrentDataPoint.GetCenter( ref vNext );
          NextDataPoint.GetCenter( ref vCurrent );

          vLength.Subtract( ref vNext, ref vCurrent );
          fLength = vLength.GetLength();
          scene.BeginTransform();
          scene.TwoPointTransformNF( ref vCurrent, ref vNext );
          scene.Cylinder.Center.SetXYZ( 0, 0, 0 );
          // A unit-centred cylinder whose height is the segment length and whose other sizes match
          // the series depth; the transform then orients it between the two points.
          scene.Cylinder.Dimensions.SetXYZ( fSize, fLength, fSize );
          scene.RenderPrimitive( scene.Cylinder, SegmentStyleRenderer.FillAppearance,
             SegmentStyleRenderer.LineAppearance );
          scene.EndTransform();
          break;

        case LineSeriesStyle.Ellipsoid:
          fSize = GetSeriesDepth();
          // retrieve the segment position
          CurrentDataPoint.GetCenter( ref vNext );
          NextDataPoint.GetCenter( ref vCurrent );

          vLength.Subtract( ref vNext, ref vCurrent );
          fLength = vLength.GetLength();
          scene.BeginTransform();
          scene.TwoPointTransformNF( ref vCurrent, ref vNext );
          scene.Sphere.Center.SetXYZ( 0, 0, 0 );
          scene.Sphere.Dimensions.SetXYZ( fSize, fLength, fSize );
          scene.RenderPrimitive( scene.Sphere, SegmentStyleRenderer.FillAppearance,
             SegmentStyleRenderer.LineAppearance );
          scene.EndTransform();
          break;

      }
    }

    /// <summary>
    /// 2D scene rendering.
    /// </summary>
    internal override void Render2D( SceneGDI scene, RenderPass rp )
    {
      RenderSegments2D( scene, rp );
    }

    /// <summary>
    /// 2D render segment
    /// </summary>
    internal override void RenderSegment2D( SceneGDI scene, RenderPass rp )
    {
      switch( SeriesStyle )
      {
        default:
          break;

        case LineSeriesStyle.Line: // render a line
        // In 2D a tape has no depth to show, so it is drawn as a plain line.
        case LineSeriesStyle.Tape: // render a line
          if( SegmentStyleRenderer.LineAppearance.CanRender() )
          {
            scene.Line.v1 = scene.ModelScaleNR(
               CurrentDataPoint.GetXCenter(), CurrentDataPoint.GetYCenter() );
            scene.Line.v2 = scene.ModelScaleNR(
               NextDataPoint.GetXCenter(), NextDataPoint.GetYCenter() );

            if( rp == RenderPass.Shadow )
            {
              scene.Line.RenderShadow( SegmentStyleRenderer.LineAppearance );
            }
            else
            {
              scene.ActivateLineProperties( SegmentStyleRenderer.LineAppearance, 0 );

              // Round caps are added only for lines wider than one unit, so joints between thick
              // segments look continuous.
              if( SegmentStyleRenderer.LineAppearance.Width > 1.0 )
              {
                Pen pn = scene.m_ActivePen.PrimaryPen;
                pn.StartCap = System.Drawing.Drawing2D.LineCap.Round;
                pn.EndCap = System.Drawing.Drawing2D.LineCap.Round;
              }

              scene.Line.Render();
            }
          }
          break;

        case LineSeriesStyle.Tube: // render a 2d tube

          RenderRotatedSegment2D( scene, scene.Rectangle, rp );
          break;

        case LineSeriesStyle.Ellipsoid: // render a 2d ellipsoid
          RenderRotatedSegment2D( scene, scene.Ellipse, rp );
          break;

      }
    }

    /// <summary>
    /// 2D render segment
    /// </summary>
    protected void RenderRotatedSegment2D( SceneGDI scene,
       ShapeBase shape, RenderPass rp )
    {
      float fX1 = scene.ModelScaleXNR( CurrentDataPoint.GetXCenter() );
      float fY1 = scene.ModelScaleYNR( CurrentDataPoint.GetYCenter() );
      float fX2 = scene.ModelScaleXNR( NextDataPoint.GetXCenter() );
      float fY2 = scene.ModelScaleYNR( NextDataPoint.GetYCenter() );
      float fSize = scene.ModelMinScaleNR( GetSeriesDepth() );

      // Length and angle are computed in screen space after scaling, so the shape matches the
      // scaled segment even when X and Y scales differ.
      float fLength = (float)Math.Sqrt( Math.Pow( fX1 - fX2, 2 ) +
         Math.Pow( fY1 - fY2, 2 ) );
      float fAngle = (float)Math.Atan2( fY2 - fY1, fX2 - fX1 );

      // The rectangle is centred on the local X axis and runs along local +Y, hence the 90 degree
      // subtraction in the rotation below.
      shape.m_Rect = new RectangleF( -fSize / 2, 0, fSize, fLength );

      // The saved graphics state must be passed back to EndTransform so the translate and rotate
      // do not leak into later drawing.
      GraphicsState gs = scene.BeginTransform();
      scene.TranslateTransform( fX1, fY1 );
      scene.RotateTransform( (float)CommonFunctions.Rad2Degree( fAngle ) -
         90.0f );

      if( rp == RenderPass.Shadow )
      {
        shape.RenderShadow();
      }
      else
      {
        scene.ActivateFillEffect( SegmentStyleRenderer.FillAppearance );
        scene.ActivateLineProperties( SegmentStyleRenderer.LineAppearance, 0 );
        shape.Render();
      }

      scene.EndTransform( gs );
    }

    #endregion

    #region Series API

    ///<summary>Controls the style of the lines.</summary>
    [Category( "Options" ), 
    Description( "Controls the style of the lines." ), 
    DefaultValue( LineSeriesStyle.Line )]
    public LineSeriesStyle LineStyle
    {
      get { return SeriesStyle; }
      set { SeriesStyle = value; }
    }

    /// <summary>
    /// Controls the depth of the line in percents of the
    /// series depth when the LineStyle is set to <see cref="LineSeriesStyle.Tape"/>,
    /// <see cref="LineSeriesStyle.Tube"/> or <see cref="LineSeriesStyle.Ellipsoid"/>
    /// </summary>
    [Category( "Options" ), 
    Description( "Controls the depth of the line in percents of the series depth when the LineStyle is set to Tape, Tube or Ellipsoid." )]
    [DefaultValue( 50 )]
    public int DepthPercent
    {
      get { return DepthPct; }
      set { DepthPct = value; }
    }

    /// <summary>
    /// Controls the width of the line in model units.
    /// </summary>
    [Category( "Options" ), Description( "Controls the width of the line in model units." ), DefaultValue( 1.0f )]
    public float LineWidth
    {
      get { return LineWidthValue; }
      set { LineWidthValue = value; }
    }

    /// <summary>
    /// Controls the multi line mode of the line series.
    /// </summary>
    [Category( "Options" ), Description( "Controls the multi line mode of the line series." )]
    [DefaultValue( MultiLineMode.Series )]
    public MultiLineMode MultiLineMode
    {
      get { return MultiMode; }
      // Overlaped, Stacked and StackedPercent need an earlier line in Series mode to attach to;
      // the search skips other grouped lines and throws when none is found.
      set
      {
        // Stacked are valid only on first line of series
        if( value == MultiLineMode.Overlaped ||
           value == MultiLineMode.Stacked ||
           value == MultiLineMode.StackedPercent )
        {
          // verify the situation
          int nThis = OwnerSeriesCollection.FindIndex( this );
          int nPrior = OwnerSeriesCollection.FindPreviousOfType( SeriesType.Line,
             nThis );
          while( nPrior != -1 )
          {
            LineSeries prior = (LineSeries)OwnerSeriesCollection[ nPrior ];
            if( prior.MultiLineMode == MultiLineMode.Series )
              break;

            // The next lookup goes through OwnerChart.Series and not OwnerSeriesCollection.
            nPrior = OwnerChart.Series.FindPreviousOfType( SeriesType.Line,
               nPrior );
          }
          if( nPrior == -1 )
            throw new Exception( "STR_SERIES_MULTISTACK_ERROR" );
        }

        MultiMode = value;
      }
    }

    /// <summary>
    /// Controls the fill effect applied on the lines.
    /// </summary>
    [Description( "Controls the fill effect applied on the lines." )]
    [Category( "Series Appearance" )]
    public FillEffect LineFillEffect
    {
      get { return LineFill; }
      set { LineFill = value; }
    }

    /// <summary>
    /// Controls the appearance of the line borders.
    /// </summary>
    [Description( "Controls the appearance of the line borders." )]
    [Category( "Series Appearance" )]
    public LineProperties LineBorder
    {
      get { return BorderProps; }
      set { BorderProps = value; }
    }

    /// <summary>
    /// Specifies whether custom Z positions should be used.
    /// </summary>
    [Description( "Specifies whether custom Z positions should be used." )]
    [DefaultValue( false )]
    [Category( "Options" )]
    public bool UseZValues
    {
      get { return HasZValues; }
      set { HasZValues = value; }
    }

    /// <summary>
    /// z values data series.
    /// </summary>
    [Category( "Data Series" )]
    [Description( "z values data series." )]
    public DataSeries ZValues
    {
      get { return ZSeries; }
      set
      {
        // After rebinding, back-references inside the series graph are refreshed so the new Z
        // series points back to this series.
        DataSeries.RebindSeries( this, ref ZSeries, value );

        // fix the backpointers
        ReflectorReplicator refReplicator = new ReflectorReplicator();
        refReplicator.UpdateBackpointers( this, this );
      }
    }

    /// <summary>
    /// Adds a Point to the XYZ Series
    /// Value is actually Y coordinate
    /// </summary>
    public void AddXYZ( double y, double x, double z )
    {
      // Y, X and Z are added together so all three stay the same length; labels and styles are
      // added only by the overloads that take them.
      ValueDataSeries.Add( y );
      xValueSeries.Add( x );
      ZSeries.Add( z );
    }

    /// <summary>
    /// Adds a Point to the XYZ Series
    /// Value is actually Y coordinate
    /// </summary>
    public void AddXYZ( double y, double x, double z, string label )
    {
      ValueDataSeries.Add( y );
      xValueSeries.Add( x );
      ZSeries.Add( z );

      LabelDataSeries.Add( label );
    }

    ///<overloads><param name="label">Specifies the label for the point added.</param>
    ///<param name="pointFE">Specifies FillEffect properties for the point added.</param></overloads>
    public void AddXYZ( double y, double x, double z, string label, FillEffect pointFE )
    {
      ValueDataSeries.Add( y );
      xValueSeries.Add( x );
      ZSeries.Add( z );

      LabelDataSeries.Add( label );
      // Null styles are skipped, so the per-point style lists can end up shorter than the value
      // series.
      if( pointFE != null )
        AppearanceSettings.FillEffects.Add( pointFE );
    }

    ///<overloads><param name="label">Specifies the label for the point added.</param>
    ///<param name="pointFE">Specifies FillEffect properties for the point added.</param>
    ///<param name="pointBorder">Specifies line border properties for the  point added.</param></overloads>
    /// <summary>
    /// Adds a Point to the XYZ Series
    /// </summary>
    public void AddXYZ( double y, double x, double z, string label, FillEffect pointFE, LineProperties pointBorder )
    {
      ValueDataSeries.Add( y );
      xValueSeries.Add( x );
      ZSeries.Add( z );

      LabelDataSeries.Add( label );
      if( pointFE != null )
        AppearanceSettings.FillEffects.Add( pointFE );
      if( pointBorder != null )
        AppearanceSettings.LineProperties.Add( pointBorder );
    }

    /// <summary>
    /// Returns a list of data series based on the mask specified.
    /// </summary>
    /// <param name="included">DataSeriesMask specifying the series that should be included in the list.
    /// Specify DataSeriesMask.None if include is not to be used.</param>
    /// <param name="excluded">DataSeriesMask specifying the series that should be excluded in the list.
    /// Specify DataSeriesMask.None if exclude is not to be used.</param>
    /// <param name="forceAlign">True to align the values in the data series.</param>
    /// <returns>A collection of DataSeries where the DataSeriesMask property of each DataSeries
    /// includes at least one the DataSeriesMask value specified by parameter "included," excludes
    /// any DataSeriesMask value specified by parameter "excluded."</returns>
    public override DataSeriesCollection GetDataSeries( DataSeriesMask included,
       DataSeriesMask excluded, bool forceAlign )
    {
      DataSeriesCollection colDS = base.GetDataSeries( included, excluded, forceAlign );

      // check if ZValues should be part of the collection
      if( MatchesMask( included, excluded, DataSeriesMask.ZValues ) )
        colDS.Add( ZValues );

      // Alignment happens only when forceAlign is set; otherwise a misaligned collection is
      // returned as is.
      if( !colDS.IsAligned() )
        if( forceAlign )
          colDS.Align();

      return colDS;
    }

    #endregion

    #region Helper Functions

    /// <summary>
    /// Depth comes from the current data point's absolute Z size, so it is valid only while a
    /// current point is being rendered.
    /// </summary>
    internal float GetSeriesDepth()
    {
      return CurrentDataPoint.GetAbsZSize();
    }

    #endregion

  }


}
