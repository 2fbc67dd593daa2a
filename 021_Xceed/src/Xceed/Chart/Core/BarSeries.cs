/*
 * Represents a chart series that draws each data point as a bar, cylinder, ellipsoid, cone,
 * pyramid or edged bar, in 3D through a GL scene and in 2D through a GDI scene. The settings
 * fields hold geometry and appearance. PrepareForRender has barGeometry build its groups and write
 * back dataIndex and stackedIndex, which then pick the group calculator used for Y ranges and
 * formatted labels. A series in any mode other than Series takes its series index from the nearest
 * earlier bar series in Series mode, and the MultiBarMode setter requires such a series to exist.
 * For each point, rendering picks a normal or stacked path from the point calculator's stacking
 * mode, and swaps shapes or edge flags when the point's display orientation is Down.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

using Xceed.Chart.Utilities;
using Xceed.Chart.Standard;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Graphics2D.Shapes;

using Xceed.Chart.GraphicsGL;

using Bar3DLayout;
using Charts.BarGrouping;
using Charting.Ranges;
using SeriesAggregation;


namespace Xceed.Chart.Core
{
  /// <summary>
  /// AutoDual exposes the class's members to COM through a generated dual interface. The per-render
  /// fields below are marked NonSerialized, so CreateNonSerializedObjects must recreate barGeometry
  /// before it is used again.
  /// </summary>
  [ClassInterfaceAttribute(ClassInterfaceType.AutoDual), Serializable()]
  public class BarSeries : Series
  {
    /// <summary>
    /// The width, depth and gap percentages are stored as given, with no range check; only
    /// barEdgePercentValue is clamped by its setter.
    /// </summary>
    internal int widthPercentValue;
    internal int depthPercentValue;
    internal int gapPercentValue;
    /// <summary>
    /// Series mode gives this series its own slot (see GetSeriesSpan). The other modes share the
    /// slot of an earlier Series-mode bar series through GetSeriesIndex.
    /// </summary>
    internal MultiBarMode multiBarModeValue;
    internal BarStyle barStyleValue;
    internal bool useOriginValue;
    /// <summary>
    /// Used only while useOriginValue is set and the group aggregates plain values; in that case
    /// the Y range in GetMinValue and GetMaxValue is widened to include it.
    /// </summary>
    internal double originValue;
    /// <summary>
    /// Kept in 0..50 by the BarEdgePercent setter.
    /// </summary>
    internal int barEdgePercentValue;
    /// <summary>
    /// The top and bottom edge flags are handed to the primitive in swapped order when the point's
    /// display orientation is Down.
    /// </summary>
    internal bool hasTopEdgeValue;
    internal bool hasBottomEdgeValue;
    internal FillEffect barFillEffectValue;
    internal LineProperties barBorderValue;
    /// <summary>
    /// Rebuilt by BuildGroups on every PrepareForRender; its groups list is indexed by dataIndex in
    /// GetCurrentDataItem.
    /// </summary>
    [NonSerialized]
    [ChildField]
    internal BarGroupCollection barGeometry;
    /// <summary>
    /// Written by BuildGroups through a ref argument; it selects this series' group calculator.
    /// </summary>
    [NonSerialized]
    internal int dataIndex;
    /// <summary>
    /// Also written by BuildGroups. GetFormattedString passes it to SumPositiveAndNegative to build
    /// the cumulative stacked value.
    /// </summary>
    [NonSerialized]
    internal int stackedIndex;

    [MethodImpl(MethodImplOptions.NoInlining)]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public BarSeries()
    {
      // These starting values match the DefaultValue attributes on the properties. If the two
      // disagree, the property grid treats the starting value as a change from the default.
      widthPercentValue  = 70;
      depthPercentValue  = 50;
      gapPercentValue    = 0;
      multiBarModeValue  = MultiBarMode.Series;
      barStyleValue       = BarStyle.Bar;
      useOriginValue     = true;
      originValue        = 0.0;
      hasTopEdgeValue    = true;
      hasBottomEdgeValue = false;
      barEdgePercentValue = 15;

      // BarBorder and BarFillEffect carry no DefaultValue attribute; the fill starts as solid red.
      barBorderValue     = new LineProperties();

      barFillEffectValue = new FillEffect();
      barFillEffectValue.SetSolidColor(Color.Red);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public override void CreateNonSerializedObjects()
    {
      // The null checks keep existing objects, so calling this more than once does not reset the
      // point calculator or the groups.
      base.CreateNonSerializedObjects();

      if(CurrentDataPoint == null)
      {
        // This must be a BarPointCalculator, because the rendering methods cast CurrentDataPoint
        // to that type.
        CurrentDataPoint = new BarPointCalculator();
      }

      if(barGeometry == null)
      {
        barGeometry = new BarGroupCollection();
      }
    }


    //****************************************************************************
    //  Properties

    [Category("Options")]
    [Description("Controls the width of the bars in percents of the floor grid cell width.")]
    [DefaultValue(70)]
    public int WidthPercent
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return widthPercentValue;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
        // Any int is accepted, including negatives or values above 100.
        widthPercentValue = value;
      }
    }

    [Category("Options")]
    [Description("Controls the depth of bars in percents of the floor grid cell depth.")]
    [DefaultValue(50)]
    public int DepthPercent
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return depthPercentValue;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
        depthPercentValue = value;
      }
    }

    [Category("Options")]
    [Description("Controls the gap between the bars in percents of the floor grid cell width.")]
    [DefaultValue(0)]
    public int GapPercent
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return gapPercentValue;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
        gapPercentValue = value;
      }
    }

    [Category("Options")]
    [Description("Controls the mode of the bar series.")]
    [DefaultValue(MultiBarMode.Series)]
    public MultiBarMode MultiBarMode
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return multiBarModeValue;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
        // Clustered and stacked modes borrow their slot from an earlier bar series in Series mode,
        // so one must precede this series in the collection; otherwise this throws and the mode is
        // left unchanged.
        if(value == MultiBarMode.Clustered || value == MultiBarMode.Stacked || value == MultiBarMode.StackedPercent)
        {
          // Only the three sharing modes are checked; assigning Series always succeeds.
          SeriesCollection myDataManager = OwnerSeriesCollection;
          int iSerieIndex = myDataManager.GetSeriesIndex(this);
          // Starts one position before this series and walks back toward index 0.
          int index = iSerieIndex - 1;
          // Walks back through earlier series, stopping at the first bar series still in Series mode;
          // a negative index means none was found.
          while(index >= 0)
          {
            SeriesBase series = myDataManager[index];
            // Series of other types, and bar series that are themselves clustered or stacked, are
            // skipped.
            if(series.GetSeriesType() == SeriesType.Bar && ((BarSeries)series).MultiBarMode == MultiBarMode.Series)
            {
              break;
            }
            index--;
          }
          // If index reaches -1, no bar series before this one is in Series mode. The throw leaves
          // multiBarModeValue unchanged.
          if(index < 0)
          {
            throw new Exception("There is no multibar series with Series mode");
          }
        }
        multiBarModeValue = value;
      }
    }

    [Category("Options")]
    [Description("Controls the style of the bars.")]
    [DefaultValue(BarStyle.Bar)]
    public BarStyle BarStyle
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return barStyleValue;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
        barStyleValue = value;
      }
    }

    [Category("Options")]
    [Description("Controls the edge percent of smooth edge bars and cut edge bars.")]
    [DefaultValue(15)]
    public int BarEdgePercent
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return barEdgePercentValue;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
        // Clamps the value into 0..50; for example, 80 is stored as 50 and -5 is stored as 0.
        if(value > 50)
        {
          barEdgePercentValue = 50;
        }
        else if(value < 0)
        {
          barEdgePercentValue = 0;
        }
        else
        {
          barEdgePercentValue = value;
        }
      }
    }

    [Category("Options")]
    [Description("Controls the visibility of the top edge of smooth edge bars and cut edge bars.")]
    [DefaultValue(true)]
    public bool HasTopEdge
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return hasTopEdgeValue;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
        hasTopEdgeValue = value;
      }
    }

    [Category("Options")]
    [Description("Controls the visibility of the bottom edge of smooth edge bars and cut edge bars.")]
    [DefaultValue(false)]
    public bool HasBottomEdge
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return hasBottomEdgeValue;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
        hasBottomEdgeValue = value;
      }
    }

    [Category("Options")]
    [Description("Controls the usage of a bar origin value.")]
    [DefaultValue(true)]
    public bool UseOrigin
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return useOriginValue;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
        useOriginValue = value;
      }
    }

    [Category("Options")]
    [Description("Controls the bar origin value.")]
    [DefaultValue(0.0)]
    public double Origin
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return originValue;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
        originValue = value;
      }
    }

    [Category("Series Appearance")]
    [Description("Controls the fill effect applied on the bars.")]
    public FillEffect BarFillEffect
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return barFillEffectValue;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
        barFillEffectValue = value;
      }
    }

    [Category("Series Appearance")]
    [Description("Controls the appearance of the bars borders.")]
    public LineProperties BarBorder
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return barBorderValue;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
        barBorderValue = value;
      }
    }

    //****************************************************************************
    //  SeriesBase overrides

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override string GetSeriesTypeStr()
    {
      return "Bar";
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override SeriesType GetSeriesType()
    {
      return SeriesType.Bar;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override string GetFormattedString(int index, string sFormatString)
    {
      // A null format string returns an empty string without reaching the base formatter.
      if(sFormatString == null)
      {
        return "";
      }
      string sResult = sFormatString;

      // The Z, PZ and SZ macros are replaced only when the group holds more than one series. With
      // a single series the format string passes to the base formatter unchanged.
      ArrayList aYVals = GetCurrentDataItem().SeriesIndexes;
      if(aYVals.Count > 1)
      {
        double dFVal, dFPVal, dFSVal, dFSPVal;
        double dPositiveVal = 0.0;
        double dNegativeVal = 0.0;
        dFVal = CommonFunctions.ToDouble(ValueDataSeries.GetValueForIndex(index));
        GetCurrentDataItem().GetPositiveAndNegativeTotals(index, ref dPositiveVal, ref dNegativeVal);
        // Chooses the total whose sign matches the value. For example, with a positive total of 8,
        // a value of 3 gives Z = 8 and PZ = 3 / 8 = 0.375.
        dFPVal = (dFVal >= 0) ? dPositiveVal : dNegativeVal;
        // This is double division, so a zero total produces NaN or infinity rather than an
        // exception.
        dFSPVal = dFVal / dFPVal;

        // The same ref variables are reused and overwritten here, this time with the sums up to
        // stackedIndex. Adding the value itself gives the running top: a preceding positive sum of
        // 4 plus a value of 3 gives SZ = 7.
        GetCurrentDataItem().SumPositiveAndNegative(index, stackedIndex, ref dPositiveVal, ref dNegativeVal);
        dFSVal = (dFVal >= 0) ? dPositiveVal : dNegativeVal;
        dFSVal += dFVal;

        ReplaceFormattedValue(ChartFormatStringReplaceMacros.Z,
                              dFPVal, TotalFormatting, ref sResult);
        ReplaceFormattedValue(ChartFormatStringReplaceMacros.PZ,
                              dFSPVal, PercentFormatting, ref sResult);
        ReplaceFormattedValue(ChartFormatStringReplaceMacros.SZ,
                              dFSVal, CumulativeFormatting, ref sResult);
      }

      // The base formatter handles the remaining macros in the partly replaced string.
      return base.GetFormattedString(index, sResult);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override object GetMinValue(DimensionType DimType, int nAxisId )
    {
      // Only the Y range is adjusted here; every other dimension goes to the base implementation.
      if(DimType == DimensionType.YDimension)
      {
        SeriesGroupCalculator pYData = GetCurrentDataItem();
        object objMin = pYData.GetMinimumValue();
        // DBNull means the group has no minimum, and it is returned before the origin is applied.
        if ( objMin == DBNull.Value )
        {
          return objMin;
        }
        // The two enums are compared through their int values. The origin is included only for
        // plain value aggregation; for example, a data minimum of 5 with origin 0 returns 0, so
        // the axis reaches the bar base.
        if ( useOriginValue && (int)pYData.AggregateMode == (int)Xceed.Chart.Utilities.ValueType.Value )
        {
          if( originValue < CommonFunctions.ToDouble(objMin) )
          {
            objMin = originValue;
          }
        }
        return objMin;
      }
      else
      {
        return base.GetMinValue(DimType, nAxisId);
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override object GetMaxValue(DimensionType DimType, int nAxisId)
    {
      if(DimType == DimensionType.YDimension)
      {
        SeriesGroupCalculator pYData = GetCurrentDataItem();
        object objMax = pYData.GetMaximumValue();
        // As in GetMinValue, DBNull bypasses the origin check.
        if ( objMax == DBNull.Value )
        {
          return objMax;
        }
        // For example, when every value is negative with a maximum of -3, origin 0 raises the
        // returned maximum to 0.
        if ( useOriginValue && (int)pYData.AggregateMode == (int)Xceed.Chart.Utilities.ValueType.Value )
        {
          if( originValue > CommonFunctions.ToDouble(objMax) )
          {
            objMax = originValue;
          }
        }
        return objMax;
      }
      else
      {
        return base.GetMaxValue(DimType, nAxisId);
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override void GetInflateMinMax(Axis axis, ValueRange info)
    {
      // When inflation is disabled, info is returned untouched and is not reset.
      if(!InflateMarginsEnabled)
      {
        return;
      }
      // Reset clears any earlier margins. The range is then extended with the bar width percent
      // for logarithmic axes and with the depth percent for series edges.
      info.Reset();
      info.ExtendForLogarithmicAxis(axis, this, widthPercentValue);
      info.ExtendForSeriesEdges(axis, this, depthPercentValue);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override int GetSeriesIndex()
    {
      // A sharing mode returns the index of the nearest earlier bar series in Series mode, or -1
      // when there is none.
      if(multiBarModeValue != MultiBarMode.Series)
      {
        SeriesCollection myDataManager = OwnerSeriesCollection;
        int myIndex = myDataManager.GetSeriesIndex(this);
        for(int i = ( myIndex - 1 ); i >= 0; i--)
        {
          SeriesBase series = myDataManager[i];
          if(series.GetSeriesType() == SeriesType.Bar)
          {
            BarSeries barSeries = (BarSeries)series;
            if(barSeries.MultiBarMode == MultiBarMode.Series)
            {
              // The recursion stops after one step, because the series found is in Series mode and
              // goes to the base implementation.
              return barSeries.GetSeriesIndex();
            }
          }
        }
        return -1;
      }
      else
      {
        return base.GetSeriesIndex();
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override int GetSeriesSpan()
    {
      // Only a Series-mode series with active grouped series takes up a slot (span 1). All other
      // cases return 0, so they add no slot of their own.
      if(multiBarModeValue == MultiBarMode.Series)
      {
        if(!barGeometry.HasActiveGroupedSeries())
        {
          return 0;
        }
        else
        {
          return 1;
        }
      }
      return 0;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override void PrepareForRender()
    {
      // BuildGroups updates dataIndex and stackedIndex, so it must run before any call to
      // GetCurrentDataItem during this render.
      base.PrepareForRender();
      barGeometry.BuildGroups(this, OwnerSeriesCollection, ref dataIndex,
                              ref stackedIndex);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override void PopulateLegendSeries()
    {
      // The legend item receives this series' border and fill objects directly.
      LegendDataItem legendDataItem = new LegendDataItem(SeriesName, GetLegendMarkShape(), barBorderValue, barFillEffectValue);
      OwnerChart.Legend.Data.Items.Add(legendDataItem);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override LegendMarkShape GetLegendMarkShape()
    {
      return SeriesBase.GetBarLegendMarkShape(barStyleValue);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override bool BeforeRender(SceneGL scene)
    {
      // The base result is ignored, and this method always returns true.
      base.BeforeRender(scene);

      // Selects the primitive for the current bar style. GetPrimitiveForNormalBar, and the stacked
      // fallback, start from this primitive.
      scene.AxisParallelPrimitive = scene.GetBarPrimitive(barStyleValue);
      return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override void RenderDataPoint(SceneGL scene)
    {
      // Normal bars use the scene's style primitive, possibly swapped for orientation. Stacked
      // cones and pyramids use an intersected primitive cut between the point's scaled ids.
      GLAxisParallelPrimitive prim;

      //Drawing normal bars
      if(((BarPointCalculator)CurrentDataPoint).Stacking == BarMode.NormalBar)
      {
        prim = GetPrimitiveForNormalBar(scene);
      }
      //Drawing stacked bars
      else
      {
        prim = GetPrimitiveForStackedBar(scene);
      }

      //Actual rendering
      scene.RenderPrimitive(prim, CurrentDataPoint.m_barFillEffect, CurrentDataPoint.m_barLineProps);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected GLAxisParallelPrimitive GetPrimitiveForNormalBar(SceneGL scene)
    {
      // The scene's primitive objects are shared across points, so center and dimensions are
      // rewritten for each point below.
      GLAxisParallelPrimitive prim = scene.AxisParallelPrimitive;

      // For a point whose display orientation is Down, each cone or pyramid style is replaced by
      // its opposite. Bar, cylinder, ellipsoid and edge styles keep the primitive chosen in
      // BeforeRender.
      switch(barStyleValue)
      {
        case BarStyle.Cone:
          if(CurrentDataPoint.GetDisplayVertOrientation() == OrientationKinds.VertOrientation.Down)
          {
            prim = scene.InvertedCone;
          }
          break;
        case BarStyle.InvertedCone:
          if(CurrentDataPoint.GetDisplayVertOrientation() == OrientationKinds.VertOrientation.Down)
          {
            prim = scene.Cone;
          }
          break;
        case BarStyle.Pyramid:
          if(CurrentDataPoint.GetDisplayVertOrientation() == OrientationKinds.VertOrientation.Down)
          {
            prim = scene.InvertedPyramid;
          }
          break;
        case BarStyle.InvertedPyramid:
          if(CurrentDataPoint.GetDisplayVertOrientation() == OrientationKinds.VertOrientation.Down)
          {
            prim = scene.Pyramid;
          }
          break;
      }

      // Has an effect only when the primitive is a GLEdgeBar.
      SetBarEdgeProperties(prim);

      CurrentDataPoint.GetCenter(ref prim.Center);
      CurrentDataPoint.GetDimensions(ref prim.Dimensions);

      return prim;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected GLAxisParallelPrimitive GetPrimitiveForStackedBar(SceneGL scene)
    {
      bool bInverted = false;
      GLIntersectedPrimitive primIntersected = null;
      // Only the four cone and pyramid styles set primIntersected; any other style leaves it null
      // and uses the fallback branch.
      switch(barStyleValue)
      {
        case BarStyle.Cone:
          primIntersected = scene.IntersectedCone;
          break;
        case BarStyle.InvertedCone:
          primIntersected = scene.IntersectedCone;
          bInverted = true;
          break;
        case BarStyle.Pyramid:
          primIntersected = scene.IntersectedPyramid;
          break;
        case BarStyle.InvertedPyramid:
          primIntersected = scene.IntersectedPyramid;
          bInverted = true;
          break;
      }

      if(primIntersected != null)
      {
        // The scaled ids bound the slice of the full shape that this stacked segment shows.
        primIntersected.m_fIntersectCoord1 = CurrentDataPoint.m_fScaledId1;
        primIntersected.m_fIntersectCoord2 = CurrentDataPoint.m_fScaledId2;

        // A Down orientation flips the inversion; for example, InvertedCone pointing down is drawn
        // as not inverted.
        if(CurrentDataPoint.GetDisplayVertOrientation() == OrientationKinds.VertOrientation.Down)
        {
          bInverted = !bInverted;
        }
        primIntersected.m_bInverted = bInverted;

        // Y position and height come from the BarPointCalculator midpoint and extent, not from
        // GetCenter and GetDimensions.
        primIntersected.Center.x = CurrentDataPoint.GetXCenter();
        primIntersected.Center.z = CurrentDataPoint.GetZCenter();
        primIntersected.Center.y = ((BarPointCalculator)CurrentDataPoint).GetMidpoint();
        primIntersected.Dimensions.x = CurrentDataPoint.GetAbsXSize();
        primIntersected.Dimensions.z = CurrentDataPoint.GetAbsZSize();
        primIntersected.Dimensions.y = ((BarPointCalculator)CurrentDataPoint).GetExtent();
        return primIntersected;
      }
      else
      {
        // Other styles take the same geometry path as normal bars, without any orientation swap.
        GLAxisParallelPrimitive prim = scene.AxisParallelPrimitive;

        //Set props for center and dimensions
        CurrentDataPoint.GetCenter(ref prim.Center);
        CurrentDataPoint.GetDimensions(ref prim.Dimensions);

        SetBarEdgeProperties(prim);
        return prim;
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected void SetBarEdgeProperties(GLAxisParallelPrimitive prim)
    {
      // Primitives that are not edge bars are left unchanged.
      GLEdgeBar primBar = prim as GLEdgeBar;
      if(primBar == null)
      {
        return;
      }
      primBar.EdgePercent  = barEdgePercentValue;
      // For example, with HasTopEdge true and HasBottomEdge false, a point pointing Down gets top
      // false and bottom true.
      if(CurrentDataPoint.GetDisplayVertOrientation() == OrientationKinds.VertOrientation.Up)
      {
        primBar.m_bHasTopEdge = hasTopEdgeValue;
        primBar.m_bHasBottomEdge = hasBottomEdgeValue;
      }
      else
      {
        primBar.m_bHasTopEdge = hasBottomEdgeValue;
        primBar.m_bHasBottomEdge = hasTopEdgeValue;
      }
    }

    //****************************************************************************
    //  Rendering 2D methods

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override void RenderDataPoint2D(SceneGDI scene, RenderPass rp)
    {
      // Normal bars get their rectangle set here. The stacked helper sets its own rectangle,
      // including the intersected-triangle case.
      ShapeBase shape = null;
      //Drawing normal bars
      if(((BarPointCalculator)CurrentDataPoint).Stacking == BarMode.NormalBar)
      {
        shape = GetShapeForNormalBar2D(scene);
        // Horizontal placement comes from center X and size X; the vertical span runs between the
        // two scaled ids.
        shape.m_Rect = scene.MapNormRectPoints(CurrentDataPoint.m_fCenterX, CurrentDataPoint.m_fScaledId1,
          CurrentDataPoint.m_fSizeX, CurrentDataPoint.m_fScaledId2);
      }
      //Drawing stacked bars
      else
      {
        shape = GetShapeForStackedBar2D(scene);
      }

      //Actual rendering
      //draw shadows
      if(rp == RenderPass.Pass1)
      {
        // Pass1 draws only the shadow. Every other pass fills at elevation 5 using the point's
        // fill and line properties.
        shape.RenderShadow();
      }
      //otherwise fill at a higher elevation
      else
      {
        shape.m_fElevation = 5.0f;
        scene.ActivateFillEffect(CurrentDataPoint.m_barFillEffect);
        scene.ActivateLineProperties(CurrentDataPoint.m_barLineProps, 0);
        shape.Render();
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected ShapeBase GetShapeForNormalBar2D(SceneGDI scene)
    {
      // In 2D, bar and cylinder map to a rectangle and ellipsoid to an ellipse. Cones and pyramids
      // become triangles that flip with a Down orientation, and unknown styles fall back to a
      // rectangle.
      switch(barStyleValue)
      {
        case BarStyle.Bar:
          return scene.Rectangle;
        case BarStyle.Cylinder:
          return scene.Rectangle;
        case BarStyle.Ellipsoid:
          return scene.Ellipse;
        case BarStyle.Cone:
          if(CurrentDataPoint.GetDisplayVertOrientation() == OrientationKinds.VertOrientation.Down)
          {
            return scene.InvertedTriangle;
          }
          return scene.Triangle;
        case BarStyle.InvertedCone:
          if(CurrentDataPoint.GetDisplayVertOrientation() == OrientationKinds.VertOrientation.Down)
          {
            return scene.Triangle;
          }
          return scene.InvertedTriangle;
        case BarStyle.Pyramid:
          if(CurrentDataPoint.GetDisplayVertOrientation() == OrientationKinds.VertOrientation.Down)
          {
            return scene.InvertedTriangle;
          }
          return scene.Triangle;
        case BarStyle.InvertedPyramid:
          if(CurrentDataPoint.GetDisplayVertOrientation() == OrientationKinds.VertOrientation.Down)
          {
            return scene.Triangle;
          }
          return scene.InvertedTriangle;
        case BarStyle.SmoothEdgeBar:
          // The scene's edge-bar shapes are shared, so their edge settings are refreshed before
          // each use.
          SetBarEdgeProperties2D(scene.SmoothEdgeBar);
          return scene.SmoothEdgeBar;
        case BarStyle.CutEdgeBar:
          SetBarEdgeProperties2D(scene.CutEdgeBar);
          return scene.CutEdgeBar;
        default:
          return scene.Rectangle;
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected ShapeBase GetShapeForStackedBar2D(SceneGDI scene)
    {
      ShapeBase shapeToRender = null;

      switch(barStyleValue)
      {
        case BarStyle.Bar:
          shapeToRender = scene.Rectangle;
          break;
        case BarStyle.Cylinder:
          shapeToRender = scene.Rectangle;
          break;
        case BarStyle.Ellipsoid:
          shapeToRender = scene.Ellipse;
          break;
        case BarStyle.SmoothEdgeBar:
          SetBarEdgeProperties2D(scene.SmoothEdgeBar);
          shapeToRender = scene.SmoothEdgeBar;
          break;
        case BarStyle.CutEdgeBar:
          SetBarEdgeProperties2D(scene.CutEdgeBar);
          shapeToRender = scene.CutEdgeBar;
          break;
        // The triangle styles return early because SetIntersectionParams2D has already set their
        // rectangle from BarStart and BarEnd. Falling through would overwrite it with the
        // scaled-id rectangle.
        case BarStyle.Cone:
          SetIntersectionParams2D(scene, scene.IntersectedTriangle, false);
          return scene.IntersectedTriangle;
        case BarStyle.InvertedCone:
          SetIntersectionParams2D(scene, scene.IntersectedTriangle, true);
          return scene.IntersectedTriangle;
        case BarStyle.Pyramid:
          SetIntersectionParams2D(scene, scene.IntersectedTriangle, false);
          return scene.IntersectedTriangle;
        case BarStyle.InvertedPyramid:
          SetIntersectionParams2D(scene, scene.IntersectedTriangle, true);
          return scene.IntersectedTriangle;
        default:
          shapeToRender = scene.Rectangle;
          break;
      }

      // Reached only by the non-triangle styles.
      shapeToRender.m_Rect = scene.MapNormRectPoints(CurrentDataPoint.m_fCenterX, CurrentDataPoint.m_fScaledId1,
                                                     CurrentDataPoint.m_fSizeX, CurrentDataPoint.m_fScaledId2);

      return shapeToRender;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected void SetBarEdgeProperties2D(CutEdgeBar edgeBar)
    {
      // Receives the same clamped edge percent and orientation-dependent edge swap as the 3D
      // SetBarEdgeProperties.
      edgeBar.m_fEdgePercent = barEdgePercentValue;
      if(CurrentDataPoint.GetDisplayVertOrientation() == OrientationKinds.VertOrientation.Up)
      {
        edgeBar.m_bHasTopEdge = hasTopEdgeValue;
        edgeBar.m_bHasBottomEdge = hasBottomEdgeValue;
      }
      else
      {
        edgeBar.m_bHasTopEdge = hasBottomEdgeValue;
        edgeBar.m_bHasBottomEdge = hasTopEdgeValue;
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected void SetIntersectionParams2D(SceneGDI scene, IntersectedTriangle primIntersected, bool bInverted)
    {
      BarPointCalculator renderData = (BarPointCalculator)CurrentDataPoint;

      // The cut coordinates pass through ModelScaleY, while the 3D path uses the scaled ids
      // directly.
      primIntersected.m_fIntersectCoord1 = scene.ModelScaleY(renderData.m_fScaledId1);
      primIntersected.m_fIntersectCoord2 = scene.ModelScaleY(renderData.m_fScaledId2);
      // An Up orientation keeps the requested inversion, and a Down orientation flips it.
      if(renderData.GetDisplayVertOrientation() == OrientationKinds.VertOrientation.Up)
      {
        primIntersected.m_bInverted = bInverted;
      }
      else
      {
        primIntersected.m_bInverted = !bInverted;
      }
      // The rectangle spans BarStart to BarEnd, while the cut coordinates come from the scaled
      // ids.
      primIntersected.m_Rect = scene.MapNormRectPoints(renderData.m_fCenterX, renderData.BarStart,
        renderData.m_fSizeX, renderData.BarEnd);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal SeriesGroupCalculator GetCurrentDataItem()
    {
      // Uses the dataIndex left by the last PrepareForRender. barGeometry must already exist,
      // which CreateNonSerializedObjects ensures.
      return (SeriesGroupCalculator)barGeometry.groups[dataIndex];
    }
  }
}
