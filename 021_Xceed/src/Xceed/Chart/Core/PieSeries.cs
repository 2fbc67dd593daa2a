using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Runtime.InteropServices;

using Xceed.Chart.Utilities;
using Xceed.Chart.Standard;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.Core
{
#pragma warning disable 1570, 1584, 1591

/// <summary>
/// Class describing a pie series.
/// </summary>
[ Serializable                      ,
  ClassInterface( ClassInterfaceType.AutoDual ) ]
public class PieSeries : Series
{
  [ NonSerialized ]
  internal double MaxLabelValue;
  [ NonSerialized ]
  internal float   Radius;
  [ NonSerialized ]
  internal float   PieDepth;

  internal PieStyle PieStyleValue;
  internal int      EdgePercentValue;
  internal int      m_nBeginAngle;
  internal int      TotalAngleValue;
  internal bool     ClockwiseValue;
  internal PieLabelMode LabelModeValue;
  internal DataSeries   DetachmentSeries;

  internal FillEffect   FillEffectValue;
  internal LineProperties   BorderProperties;

  /// <summary>
  /// Constructor.
  /// </summary>
  [ EditorBrowsable( EditorBrowsableState.Never ) ]
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  public PieSeries()
  {
    PieStyleValue       = Core.PieStyle.Pie;
    EdgePercentValue    = 25;
    m_nBeginAngle       = 0;
    TotalAngleValue     = 360;
    ClockwiseValue      = false;
    LabelModeValue      = PieLabelMode.Rim;

    // The detachment series holds doubles and is tagged with the PieDetachments mask, so
    // SetDataSeries can find it again.
    DetachmentSeries    = new DataSeries(
      DataSeriesType.Double, null, DataSeriesMask.PieDetachments );

    // Create the FillEffects
    FillEffectValue = new Xceed.Chart.Standard.FillEffect();
    // The default fill for every slice is solid red.
    FillEffectValue.SetSolidColor( Color.Red );

    // Create the Common LineProperties
    BorderProperties = new Xceed.Chart.Standard.LineProperties();
  }

  /// <summary>
  /// Create the non-serialized objects of the Series.
  /// </summary>
  [ EditorBrowsable( EditorBrowsableState.Never ) ]
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  public override void CreateNonSerializedObjects()
  {
    base.CreateNonSerializedObjects();

    // Create the Data Points objects
    if( CurrentDataPoint == null ) CurrentDataPoint = new PieDataPoint();
  }

  /// <summary>
  /// Controls the shape of the pie segments.
  /// </summary>
  [ Category( "Options" ) ]
  [ Description( "Controls the shape of the pie segments." ) ]
  [ DefaultValue( Core.PieStyle.Pie ) ]
  public PieStyle PieStyle
  {
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    get
    {
      return PieStyleValue;
    }
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    set
    {
      PieStyleValue = value;
    }
  }

  /// <summary>
  /// Controls the edge percent for smooth edge pie.
  /// </summary>
  [ Category( "Options" ) ]
  [ Description( "Controls the edge percent for smooth edge pie.") ]
  [ DefaultValue( 25 ) ]
  public int PieEdgePercent
  {
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    get
    {
      return EdgePercentValue;
    }
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    set
    {
      // The edge percent is clamped to 0..50, so a value of 80 is stored as 50.
      if( value < 0 )
      {
        EdgePercentValue = 0;
      }
      else
      {
        if( value > 50 )
        {
          EdgePercentValue = 50;
        }
        else
        {
          EdgePercentValue = value;
        }
      }
    }
  }

  /// <summary>
  /// Controls the begin angle of the pie segments.
  /// </summary>
  [ Category( "Options" ) ]
  [ Description( "Controls the begin angle of the pie segments." ) ]
  [ DefaultValue( 0 ) ]
  public int BeginAngle
  {
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    get
    {
      return m_nBeginAngle;
    }
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    set
    {
      // The begin angle is clamped to 0..360 degrees.
      CommonFunctions.ClampValueInt( 0, 360, ref value );

      m_nBeginAngle = value;
    }
  }

  /// <summary>
  /// Controls the total angle displayed as a pie.
  /// </summary>
  [ Category( "Options" ) ]
  [ Description( "Controls the total angle displayed as a pie." ) ]
  [ DefaultValue( 360 ) ]
  public int TotalAngle
  {
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    get
    {
      return TotalAngleValue;
    }
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    set
    {
      // The total angle is clamped to 0..360; a value below 360 leaves part of the circle empty.
      CommonFunctions.ClampValueInt( 0, 360, ref value );

      TotalAngleValue = value;
    }
  }

  /// <summary>
  /// Controls the direction in which pie segments expand.
  /// </summary>
  [ Category( "Options" ) ]
  [ Description( "Controls the direction in which pie segments expand." ) ]
  [ DefaultValue( false ) ]
  public bool ClockwiseDirection
  {
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    get
    {
      return ClockwiseValue;
    }
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    set
    {
      ClockwiseValue = value;
    }
  }

  /// <summary>
  /// Controls the pie label mode.
  /// </summary>
  [ Category( "Options" ) ]
  [ Description( "Controls the pie label mode." ) ]
  [ DefaultValue( PieLabelMode.Rim ) ]
  public PieLabelMode LabelMode
  {
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    get
    {
      return LabelModeValue;
    }
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    set
    {
      LabelModeValue = value;
    }
  }

  /// <summary>
  /// Adds a new pie to the series.
  /// </summary>
  /// <param name="value">The value of the pie.</param>
  /// <param name="detachment">The detachment that the pie has from the other pies( where ~0 = center of pie, and ~100 = edge of pie).</param>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  public void AddPie(
    double  value,
    double  detachment )
  {
    // Values and detachments are added in pairs so the two series stay index-aligned.
    ValueDataSeries.Add( value );
    DetachmentSeries.Add( detachment );
  }

  /// <summary>
  /// Adds a new pie to the series.
  /// </summary>
  /// <param name="value">The value of the pie.</param>
  /// <param name="detachment">The detachment that the pie has from the other pies( where ~0 = center of pie, and ~100 = edge of pie).</param>
  /// <param name="label">The text label of the pie.</param>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  public void AddPie(
    double  value,
    double  detachment,
    string  label )
  {
    // The value, detachment and label are added in step, which keeps the same index across all
    // three.
    ValueDataSeries.Add( value );
    DetachmentSeries.Add( detachment );
    LabelDataSeries.Add( label );
  }

  /// <summary>
  /// Adds a new pie to the series.
  /// </summary>
  /// <param name="value">The value of the pie.</param>
  /// <param name="detachment">The detachment that the pie has from the other pies( where ~0 = center of pie, and ~100 = edge of pie).</param>
  /// <param name="label">The text label of the pie.</param>
  /// <param name="pieFE">The fill effect of the pie.</param>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  public void AddPie(
    double  value,
    double  detachment,
    string  label,
    FillEffect  pieFE )
  {
    ValueDataSeries.Add( value );
    DetachmentSeries.Add( detachment );
    LabelDataSeries.Add( label );

    // A null fill effect adds nothing, so the fill effect series can end up shorter than the value
    // series.
    if( pieFE != null )
    {
      // Back-pointers are set to the owning control before the fill effect joins the series.
      pieFE.UpdateBackpointers( OwnerChartControl );
      AppearanceSettings.FillEffectSeries.Add( pieFE );
    }
  }


  /// <summary>
  /// Adds a new pie to the series.
  /// </summary>
  /// <param name="value">The value of the pie.</param>
  /// <param name="detachment">The detachment that the pie has from the other pies( where ~0 = center of pie, and ~100 = edge of pie).</param>
  /// <param name="label">The text label of the pie.</param>
  /// <param name="pieFE">The fill effect of the pie.</param>
  /// <param name="pieBorder">The border of the pie.</param>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  public void AddPie(
    double  value,
    double  detachment,
    string  label,
    FillEffect  pieFE,
    LineProperties pieBorder )
  {
    ValueDataSeries.Add( value );
    DetachmentSeries.Add( detachment );
    LabelDataSeries.Add( label );

    if( pieFE != null )
    {
      pieFE.UpdateBackpointers( OwnerChartControl );
      AppearanceSettings.FillEffectSeries.Add( pieFE );
    }

    // A null border is skipped in the same way, so the border series can also fall out of step
    // with the values.
    if( pieBorder != null )
    {
      AppearanceSettings.LinePropertiesSeries.Add( pieBorder );
    }
  }

  /// <summary>
  /// Gives you access to the data Series holding the detachments of the pies..
  /// </summary>
  [ Category( "Data Series" ) ]
  [ Description( "Gives you access to the data Series holding the detachments of the pies.." ) ]
  public DataSeries Detachments
  {
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    get
    {
      return DetachmentSeries;
    }
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    set
    {
      // Rebinding replaces the detachment series. Back-pointers are refreshed so every contained
      // object points at this series again.
      DataSeries.RebindSeries( this, ref DetachmentSeries, value );

      ReflectorReplicator backPointer = new ReflectorReplicator();
      backPointer.UpdateBackpointers( this, this );
    }
  }

  /// <summary>
  /// Controls the fill effect applied on the pies.
  /// </summary>
  [ Category( "Series Appearance" ) ]
  [ Description( "Controls the fill effect applied on the pies." ) ]
  public FillEffect PieFillEffect
  {
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    get
    {
      return FillEffectValue;
    }
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    set
    {
      FillEffectValue = value;
    }
  }

  /// <summary>
  /// Controls the appearance of the pies borders.
  /// </summary>
  [ Category( "Series Appearance" ) ]
  [ Description( "Controls the appearance of the pies borders." ) ]
  public LineProperties PieBorder
  {
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    get
    {
      return BorderProperties;
    }
    [ System.Runtime.CompilerServices.MethodImpl(
      System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
    set
    {
      BorderProperties = value;
    }
  }

  /// <summary>
  /// Gather DataSeries from the Series.
  /// </summary>
  /// <param name="included">A mask indicating the included DataSeries</param>
  /// <param name="excluded">A mask indicating the excluded DataSeries</param>
  /// <param name="forceAlign">Indicate if you want the function to call the "Align" method before returning.</param>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  public override DataSeriesCollection GetDataSeries(
    DataSeriesMask included,
    DataSeriesMask excluded,
    bool           forceAlign )
  {
    DataSeriesCollection list =
      base.GetDataSeries( included, excluded, forceAlign );

    // Detachments are added only when the mask selects them. The base class collects the common
    // series.
    if( MatchesMask( included, excluded, DataSeriesMask.PieDetachments ) )
      list.Add( this.Detachments );

    // Alignment runs only when it is asked for and the lists differ in length.
    if( !list.IsAligned() )
      if( forceAlign )
        list.Align();

    return list;
  }

  /// <summary>
  /// Returns a string describing the Series type.
  /// </summary>
  /// <returns>A string describing the Series type.</returns>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal override string GetSeriesTypeStr()
  {
    return( "Pie series" );
  }

  /// <summary>
  /// Returns the type of the Series.
  /// </summary>
  /// <returns>The type of the Series.</returns>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal override SeriesType GetSeriesType()
  {
    return SeriesType.Pie;
  }

  /// <summary>
  /// Formats a double with the specified format. The format applies to the Axis double value.
  /// </summary>
  /// <param name="index">The index of the Series value (starting from 0).</param>
  /// <param name="sFormatString">The format string to use for the conversion.</param>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal override string GetFormattedString( int index, string sFormatString )
  {
    // A null format gives an empty label, which the label renderers treat as nothing to draw.
    if( sFormatString == null )
      return( "" );

    string sFormat = sFormatString;

    // %D is replaced with the slice detachment before the base class expands its own tokens.
    ReplaceDataSeriesToken( "%D", DetachmentSeries, index, ref sFormat );

    sFormat = base.GetFormattedString( index, sFormat );

    return( sFormat );
  }

  /// <summary>
  /// Returns a SeriesTolerance with the tolerance of the Series.
  /// </summary>
  /// <returns>A SeriesTolerance with the tolerance of the Series.</returns>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal override SeriesTolerance GetSeriesTolerance()
  {
    return( SeriesTolerance.None );
  }

  /// <summary>
  /// Adds a corresponding item to the Series Legend.
  /// </summary>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal override void PopulateLegendSeries()
  {
    LegendDataItem item = new LegendDataItem(
      SeriesName, this.GetLegendMarkShape(),
      BorderProperties, FillEffectValue );

    OwnerChart.Legend.Data.Items.Add( item );
  }

  /// <summary>
  /// Gets the type of the Legend mark that gives a sample of the Series Appearance.
  /// </summary>
  /// <returns>A LegendMarkShape indicating the type of the Legend Mark.</returns>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal override LegendMarkShape GetLegendMarkShape()
  {
    return( LegendMarkShape.Rectangle );
  }

  /// <summary>
  /// Sets the Series specific DataSeries.
  /// </summary>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal override void SetDataSeries( DataSeriesCollection col )
  {
    base.SetDataSeries(col);

    foreach( DataSeries data in col )
    {
      // Assigning through the Detachments property, not the field, so the rebinding and
      // back-pointer update run.
      if( data.Mask == DataSeriesMask.PieDetachments )
        Detachments = data;
    }
  }

  /// <summary>
  /// Setup the pie for rendering.
  /// </summary>
  /// <param name="scene">The scene where the pie will be rendered.</param>
  /// <returns>True if ready to render, false otherwise.</returns>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal override bool BeforeRender( SceneGL scene )
  {
    base.BeforeRender( scene );

    // Check for empty pie chart
    if( ValueDataSeries.Count == 0 )
      return false;

    // Set radious and d
    Radius   = OwnerChart.Width / 2;
    PieDepth = OwnerChart.Depth / 2;

    // Calculate the total value
    DataSeriesSubset subset = new DataSeriesSubset();
    // The subset covers every value index, 0 to Count-1. The empty case is already ruled out
    // above, so the range is never inverted.
    subset.AddRange( 0, ValueDataSeries.Count - 1 );

    TotalValue = ValueDataSeries.Evaluate(
      SeriesCollection.EvaluationMode.Sum, subset );

    // When the values add up to zero there are no slice proportions, so nothing is rendered. Mixed
    // positive and negative values that cancel out also end here.
    if( TotalValue == 0.0f )
      return false;

    // Calculate the area where labels are left
    // so they don't overlap the pie
    UpdateMaxLabelValue();

    // Activate the geometry
    switch( PieStyleValue )
    {
      case PieStyle.Pie:
        scene.Pie.m_fRadius = Radius;
        scene.Pie.m_fDepth  = PieDepth;
        scene.Segment       = scene.Pie;
        break;

      case PieStyle.Torus:
        // The torus uses the inner radius and ring thickness instead of the outer radius and
        // depth.
        scene.TorusSegment.m_fRadius1 = InnerRadius();
        scene.TorusSegment.m_fRadius2 = RingThickness();
        scene.Segment                 = scene.TorusSegment;
        break;

      case PieStyle.SmoothEdgePie:
        scene.SmoothEdgePie.m_fRadius      = Radius;
        scene.SmoothEdgePie.m_fDepth       = PieDepth;
        scene.SmoothEdgePie.EdgePercent    = EdgePercentValue;
        scene.Segment                      = scene.SmoothEdgePie;
        break;
    }

    return true;
  }

  /// <summary>
  /// Render the pie.
  /// </summary>
  /// <param name="scene">The scene where to render the pie.</param>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal override void RenderDataPoint( SceneGL scene )
  {
    PieDataPoint      dp = ( PieDataPoint )this.CurrentDataPoint;
    scene.Segment.Center = dp.m_vCenter;
    // Data point angles are stored in degrees and the 3D segment takes radians.
    scene.Segment.SetAngles(
      ( float )( ( dp.m_fBeginAngle * System.Math.PI ) / ( double )180 ),
      ( float )( ( dp.m_fTotalAngle * System.Math.PI ) / ( double )180 ) );

    // A plain pie goes through RenderPrimitive with fill and border. The other styles are drawn
    // only in the opaque and translucent passes, with fill and no border.
    if( PieStyleValue == PieStyle.Pie )
    {
      scene.RenderPrimitive( scene.Segment, CurrentDataPoint.FillEffect, CurrentDataPoint.PointBorder );
      return;
    }
    switch( CurrentRenderPass )
    {
      case RenderPass.Opaque:
      case RenderPass.Translucent:
        scene.ActivateFillEffect( CurrentDataPoint.FillEffect );
        // Zero polygon offset; the segment is drawn at its own depth.
        scene.PolygonOffsetNF( 0 , 0 );
        scene.Segment.Render();
        break;
    }
  }

  /// <summary>
  /// Render the DataLabel of a pie.
  /// </summary>
  /// <param name="scene">The scene where to render the DataLabel.</param>
  /// <param name="dataPoint">The Pie whose DataLabel we want to render.</param>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal override void RenderDataLabel(
    SceneGL scene,
    DataPoint dataPoint )
  {
    if( !DataLabelSettings.RenderAtThisIndex( dataPoint.Index ) )
      return; // Don't show the label

    dataPoint.Calculate();

    string sLabel = GetFormattedString( dataPoint.Index,
      DataLabelSettings.DataLabelFormatString );
    // An empty formatted label draws nothing and changes no alignment.
    if( sLabel.Length == 0 )
      return; // Label is empty

    PieDataPoint pd = ( PieDataPoint )dataPoint;

    // Calculate HorzAlign
    HorzAlign horzAlignBK = DataLabelSettings.DataLabel.HorzAlign;
    DataLabelSettings.DataLabel.HorzAlign = GetLabelHorzAlign( pd );

    // Draw DataLabel
    DataLabelSettings.DataLabel.Render( scene, OwnerChart.TransformationMatrix,
      pd.GetDataPointPosition(), sLabel );

    // Restore horz align
    DataLabelSettings.DataLabel.HorzAlign = horzAlignBK;
  }

  /// <summary>
  /// Render the DataLabel arrow of a pie.
  /// </summary>
  /// <param name="scene">The scene where to render the DataLabel.</param>
  /// <param name="dataPoint">The PieDataPoint whose DataLabel arrow we want to render.</param>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal override void RenderDataLabelArrow(
    SceneGL scene,
    DataPoint dataPoint )
  {
    PieDataPoint  pd = ( PieDataPoint )dataPoint;

    // Rim draws two lines that meet at the label-line point, one from the rim and one from the
    // label. Spider adds a bend through the centre-line point before reaching the label. Other
    // modes draw no connector.
    switch( LabelModeValue )
    {
      case PieLabelMode.Rim:

        scene.ActivateLineProperties( DataLabelSettings.LabelLineProps );

        scene.Line.v1 = pd.GetRadiusPosition();
        scene.Line.v2 = pd.GetLabelLinePosition();
        scene.Line.RenderBorder();

        scene.Line.v1 = pd.GetDataPointPosition();
        scene.Line.RenderBorder();
        break;

      case PieLabelMode.Spider:
        scene.ActivateLineProperties( DataLabelSettings.LabelLineProps );

        scene.Line.v1 = pd.GetRadiusPosition();
        scene.Line.v2 = pd.GetLabelLinePosition();
        scene.Line.RenderBorder();
        // v2 is still the label-line point here, so this segment runs from the centre-line point
        // to it. Changing v2 next leaves v1 in place.
        scene.Line.v1 = pd.GetCenterLinePosition();
        scene.Line.RenderBorder();

        scene.Line.v2 = pd.GetDataPointPosition();
        scene.Line.RenderBorder();
        break;
    }

  }

  // GDI PART

  /// <summary>
  /// Setup the pie for rendering.
  /// </summary>
  /// <param name="scene">The scene where the pie will be rendered.</param>
  /// <returns>True if ready to render, false otherwise.</returns>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal override bool BeforeRender2D( SceneGDI scene )
  {
    // Check for empty pie chart
    if( ValueDataSeries.Count == 0 )
      return false;

    // Set radious and d
    Radius   = OwnerChart.Width / 2;
    PieDepth = OwnerChart.Depth / 2;

    // Calculate the total value
    DataSeriesSubset subset = new DataSeriesSubset();
    subset.AddRange( 0, ValueDataSeries.Count - 1 );

    TotalValue = ValueDataSeries.Evaluate(
      SeriesCollection.EvaluationMode.Sum, subset );

    if( TotalValue == 0.0f )
      return false;

    // Calculate the area where labels are left
    // so they don't overlap the pie
    UpdateMaxLabelValue();

    return true;
  }

  /// <summary>
  /// Render the pie.
  /// </summary>
  /// <param name="scene">The scene where to render the pie.</param>
  /// <param name="rp">The renderpass.</param>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal override void RenderDataPoint2D(
    SceneGDI scene,
    RenderPass rp )
  {
    float x, y, w, h;
    SizeF sf;

    Xceed.Chart.Graphics2D.Shapes.ShapeBase shape = null;
    PieDataPoint  dp = ( PieDataPoint )this.CurrentDataPoint;

    switch( PieStyleValue )
    {
      case PieStyle.Pie:
      case PieStyle.SmoothEdgePie:

        // The first angle passed is the negated total sweep and the second is the negated begin
        // angle, unlike the 3D path, which passes begin then total. The sign flip matches the
        // inverted Y direction used in 2D.
        float angle1 = -dp.m_fTotalAngle;
        float angle2 = -dp.m_fBeginAngle;

        AdjustAnglesToModelScale( scene, ref angle1, ref angle2 );

        scene.Pie.SetAngles( angle1, angle2 );
        shape = scene.Pie;
        break;

      case PieStyle.Torus:

        // Unlike 3D, the 2D ring takes its thickness as a scaled size in X and Y.
        float d = RingThickness();
        sf = scene.ModelScaleSizeNR( d, d );

        scene.RingSegment.m_fInnerRadiusX = sf.Width;
        scene.RingSegment.m_fInnerRadiusY = sf.Height;

        angle1 = -dp.m_fTotalAngle;
        angle2 = -dp.m_fBeginAngle;

        AdjustAnglesToModelScale( scene, ref angle1, ref angle2 );

        scene.RingSegment.SetAngles( angle1, angle2 );
        shape = scene.RingSegment;
        break;

      // Unknown styles draw nothing in 2D.
      default:
        return;
    }

    // The bounding square is anchored at the top-left of the slice centre in model space: x minus
    // radius, and y plus radius, because model Y grows upward.
    x = scene.ModelScaleXNR( dp.m_vCenter.x - Radius );
    y = scene.ModelScaleYNR( dp.m_vCenter.y + Radius );

    sf = scene.ModelScaleSizeNR( Radius * 2, Radius * 2 );
    w = sf.Width; h = sf.Height;

    shape.m_Rect.X = x;
    shape.m_Rect.Y = y;
    shape.m_Rect.Width = w;
    shape.m_Rect.Height = h;

    // The translucent pass only draws the shadow, and fill and border are drawn in the other pass.
    // Every shape field must be set before this point because both paths use it.
    if( rp == RenderPass.Translucent )
    {
      shape.RenderShadow();
      return;
    }

    scene.ActivateFillEffect( CurrentDataPoint.FillEffect );
    scene.ActivateLineProperties( CurrentDataPoint.PointBorder, 0 );
    shape.Render();
  }

  /// <summary>
  /// Render the DataLabel of a pie.
  /// </summary>
  /// <param name="scene">The scene where to render the DataLabel.</param>
  /// <param name="dataPoint">The Pie whose DataLabel we want to render.</param>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal override void RenderDataLabel2D(
    SceneGDI scene,
    DataPoint dataPoint )
  {
    if( !DataLabelSettings.RenderAtThisIndex( dataPoint.Index ) )
      return; // Don't show the label

    dataPoint.Calculate();

    string sLabel = GetFormattedString( dataPoint.Index,
      DataLabelSettings.DataLabelFormatString );
    if( sLabel.Length == 0 )
      return; // Label is empty

    PieDataPoint pd = ( PieDataPoint )dataPoint;

    // Calculate HorzAlign
    HorzAlign horzAlignBK = DataLabelSettings.DataLabel.HorzAlign;
    Vector DataPointPos = pd.GetDataPointPosition();

    DataLabelSettings.DataLabel.HorzAlign = GetLabelHorzAlign( pd );

    // Draw DataLabel
    DataLabelSettings.DataLabel.Render2D( scene,
      OwnerChart.TransformationMatrix.Project(
      DataPointPos.x, DataPointPos.y ),
      sLabel );

    // Restore horz align
    DataLabelSettings.DataLabel.HorzAlign = horzAlignBK;
  }

  /// <summary>
  /// Render the DataLabel arrow of a PieDataPoint.
  /// </summary>
  /// <param name="scene">The scene where to render the DataLabel.</param>
  /// <param name="dataPoint">The PieDataPoint whose DataLabel arrow we want to render.</param>
  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal override void RenderDataLabelArrow2D(
    SceneGDI scene,
    DataPoint dataPoint )
  {
    PieDataPoint  pd = ( PieDataPoint )dataPoint;

    switch( LabelModeValue )
    {
      case PieLabelMode.Rim:

        scene.ActivateLineProperties(
          DataLabelSettings.LabelLineProps, 0 );

        // Each end of a connector is model-scaled to match the scaled shape.
        scene.Line.v1 = scene.ModelScale( pd.GetRadiusPosition() );
        scene.Line.v2 = scene.ModelScale( pd.GetLabelLinePosition() );
        scene.Line.Render();

        scene.Line.v1 = scene.ModelScale( pd.GetDataPointPosition() );
        scene.Line.Render();
        break;

      case PieLabelMode.Spider:

        scene.ActivateLineProperties(
          DataLabelSettings.LabelLineProps, 0 );

        scene.Line.v1 = scene.ModelScale( pd.GetRadiusPosition() );
        scene.Line.v2 = scene.ModelScale( pd.GetLabelLinePosition() );
        scene.Line.Render();

        // v2 is still the label-line point, so this draws the centre-line-to-label-line segment.
        scene.Line.v1 = scene.ModelScale( pd.GetCenterLinePosition() );
        scene.Line.Render();

        scene.Line.v2 = scene.ModelScale( pd.GetDataPointPosition() );
        scene.Line.Render();
        break;
    }
  }

  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  void AdjustAnglesToModelScale(
    SceneGDI scene,
    ref float  angle1,
    ref float  angle2 )
  {
    // With equal X and Y model scales the ellipse is a circle and the angles need no change.
    // Otherwise each edge angle is moved to where that edge's point lands after non-uniform
    // scaling, so the slice edges meet the stretched rim.
    if( scene.m_fModelScaleX == scene.m_fModelScaleY )
      return;

    float fRadAngle;
    float x, y;

    // Each edge angle is turned into a point on the radius, scaled on each axis, then read back as
    // an angle. For example, with X scale 2 and Y scale 1, a 45 degree edge maps to atan2(1, 2),
    // about 26.6 degrees.
    fRadAngle = CommonFunctions.Degree2Rad( angle1 );

    x = scene.m_fModelScaleX * ( Radius *
      ( float )System.Math.Cos( (double)fRadAngle ) );
    y = scene.m_fModelScaleY * ( Radius *
      ( float )System.Math.Sin( (double)fRadAngle ) );

    angle1 = ( float )System.Math.Atan2( (double)y, (double)x );

    fRadAngle = CommonFunctions.Degree2Rad( angle2 );

    x = scene.m_fModelScaleX * ( Radius *
      ( float )System.Math.Cos( (double)fRadAngle ) );
    y = scene.m_fModelScaleY * ( Radius *
      ( float )System.Math.Sin( (double)fRadAngle ) );

    angle2 = ( float )System.Math.Atan2( (double)y,
      (double)x );

    // Atan2 returns angles in (-pi, pi], so a slice that crosses the negative x axis can come back
    // with its end below its start; adding a full turn keeps the end after the start so the sweep
    // is not reversed or lost.
    if( angle2 < angle1 ) angle2 += 2 * ( float )Math.PI;

    // The scene pie and ring segment take degrees here, while the 3D path converts to radians
    // before SetAngles.
    angle1 = CommonFunctions.Rad2Degree( angle1 );
    angle2 = CommonFunctions.Rad2Degree( angle2 );
  }

  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal float InnerRadius()
  {
    // The inner radius of the ring is whatever is left of the radius after the ring thickness.
    return( Radius - RingThickness() );
  }

  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal float RingThickness()
  {
    // The ring thickness is half of the smaller of radius and depth, so it never exceeds half the
    // radius and the inner radius stays positive. For example, radius 50 and depth 20 give
    // thickness 10 and inner radius 40.
    if( Radius < PieDepth )
      return( Radius / 2 );
    else
      return( PieDepth / 2 );
  }

  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal void UpdateMaxLabelValue()
  {
    // MaxLabelValue is reset on every render setup and is only non-zero in Spider mode. The other
    // label modes leave no extra room for labels.
    MaxLabelValue = 0;

    if( LabelModeValue != PieLabelMode.Spider )
      return;

    // This reuses the shared CurrentDataPoint and moves its Index across every category. Its Index
    // and calculated state are left at the last category afterwards.
    PieDataPoint  dp = ( PieDataPoint )this.CurrentDataPoint;
    double        width;

    int count = GetCategoriesCount();
    for( int i = 0 ; i < count ; ++i )
    {
      dp.Index = i;
      dp.Calculate();

      width = dp.GetLabelWidth();

      if( width > MaxLabelValue )
        MaxLabelValue = width;
    }
  }

  [ System.Runtime.CompilerServices.MethodImpl(
    System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
  internal HorzAlign GetLabelHorzAlign(PieDataPoint  dataPoint )
  {
    // Centre mode ignores the slice direction.
    if( LabelModeValue == PieLabelMode.Center )
      return( HorzAlign.Center );

    // Slices whose middle angle is in (90, 270] point to the left half of the circle, so their
    // label is right-aligned and grows away from the pie. Exactly 90 goes to the Left side and
    // exactly 270 to the Right side.
    if( dataPoint.m_fMiddleAngle > 90.0 &&
        dataPoint.m_fMiddleAngle <= 270 )
        return( HorzAlign.Right );
    else
        return( HorzAlign.Left );
  }
}

#pragma warning restore 1570, 1584, 1591

}
