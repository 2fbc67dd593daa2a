/*
 * Accumulates symmetric margins for a chart axis in two units: float margins in ruler length
 * units, built from item sizes, and double margins built from a width percent. Each public Extend
 * method acts only for one axis kind and raises the lower and upper margin together, never
 * lowering them, so several calls keep the largest request. MergeWith combines two accumulators
 * field by field. ComputeRelativeSpacing turns the float margins into scale units once the ruler
 * length is known, and Reset sets all four margins back to zero.
 */
using Xceed.Chart.Core;

namespace Charting.Ranges
{
  /// <summary>
  /// Holds the extra lower and upper margins that must be added to an axis range.
  /// </summary>
  [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
  internal class ValueRange
  {
    /// <summary>
    /// The float pair is in the same length units as the axis ruler; ComputeRelativeSpacing
    /// subtracts both from the ruler length.
    /// </summary>
    public float LowerFloat;
    public float UpperFloat;
    /// <summary>
    /// The double pair is filled from widthPercent / 200, so a width of 80 percent gives 0.4 on
    /// each side; ComputeRelativeSpacing does not read these two.
    /// </summary>
    public double LowerDouble;
    public double UpperDouble;

    public ValueRange()
    {
    }//ValueRange()

    public void Reset()
    {
      LowerFloat = 0f;
      UpperFloat = 0f;
      LowerDouble = 0d;
      UpperDouble = 0d;
    }//Reset()

    /// <summary>
    /// True as soon as any one of the four margins differs from zero.
    /// </summary>
    public bool HasValue()
    {
      return LowerFloat != 0f || UpperFloat != 0f || LowerDouble != 0d || UpperDouble != 0d;
    }//HasValue()

    /// <summary>
    /// Sets both double margins to value when it exceeds either one, so while only this method
    /// writes them the pair stays equal and only grows; a value at or below both leaves them as
    /// they are.
    /// </summary>
    private void IncreaseDouble( double value )
    {
      if( value > UpperDouble || value > LowerDouble )
      {
        UpperDouble = value;
        LowerDouble = value;
      }
    }//IncreaseDouble()

    /// <summary>
    /// Float counterpart of IncreaseDouble, with the same grow-only rule for both float margins.
    /// </summary>
    private void IncreaseFloat( float value )
    {
      if( value > UpperFloat || value > LowerFloat )
      {
        UpperFloat = value;
        LowerFloat = value;
      }
    }//IncreaseFloat()

    /// <summary>
    /// Acts only for a ChartAxes.WallAxis. Outside dimension scale mode it always adds widthPercent
    /// / 200. In dimension mode it adds that only when points are not centered on ticks and the
    /// scale's maxValue is above 1.
    /// </summary>
    public void ExtendForLogarithmicAxis( Axis axis, Series series, int widthPercent )
    {
      if( !( axis is ChartAxes.WallAxis ) )
        return;

      if( axis.ScaleMode != AxisScaleMode.Dimension )
      {
        IncreaseDouble( widthPercent / 200f );
        return;
      }

      AxisScaleDimension scale = ( AxisScaleDimension )axis.ActiveScale;

      if( !scale.PointsCenteredOnTicks && scale.maxValue > 1d )
        IncreaseDouble( widthPercent / 200f );
    }//ExtendForLogarithmicAxis()

    /// <summary>
    /// Acts only for a DepthAxis. In dimension mode with points not centered on ticks, only the
    /// series at index 0 or at maxValue - 1 adds the margin: with maxValue 4, indexes 0 and 3
    /// extend the range and 1 and 2 do not.
    /// </summary>
    public void ExtendForSeriesEdges( Axis axis, Series series, int widthPercent )
    {
      if( !( axis is DepthAxisCharts.DepthAxis ) )
        return;

      if( axis.ScaleMode != AxisScaleMode.Dimension )
      {
        IncreaseDouble( widthPercent / 200f );
        return;
      }

      int seriesIndex = series.GetSeriesIndex();
      AxisScaleDimension scale = ( AxisScaleDimension )axis.ActiveScale;

      if( !scale.PointsCenteredOnTicks )
      {
        if( seriesIndex == 0 || seriesIndex == scale.maxValue - 1d )
          IncreaseDouble( widthPercent / 200f );
      }
    }//ExtendForSeriesEdges()

    /// <summary>
    /// This method and the next two differ only in the axis type they accept (WallAxis,
    /// VerticalAxis, DepthAxis) and all pass to ExtendForSize; any other axis leaves the range
    /// unchanged.
    /// </summary>
    public void ExtendByAxisOffset( Axis axis, float size )
    {
      if( !( axis is ChartAxes.WallAxis ) )
        return;

      ExtendForSize( axis, size );
    }//ExtendByAxisOffset()

    public void ExtendForVerticalAxis( Axis axis, float size )
    {
      if( !( axis is VerticalAxis ) )
        return;

      ExtendForSize( axis, size );
    }//ExtendForVerticalAxis()

    public void ExtendForCategoryAxis( Axis axis, float size )
    {
      if( !( axis is DepthAxisCharts.DepthAxis ) )
        return;

      ExtendForSize( axis, size );
    }//ExtendForCategoryAxis()

    /// <summary>
    /// Adds half of size on each side, except in dimension mode with points centered on ticks,
    /// where one axis unit length is taken off first: size 30 with unit length 20 adds 5 per side,
    /// and size 20 or less adds nothing.
    /// </summary>
    private void ExtendForSize( Axis axis, float size )
    {
      if( axis.ScaleMode != AxisScaleMode.Dimension )
      {
        IncreaseFloat( size / 2f );
        return;
      }

      AxisScaleDimension scale = ( AxisScaleDimension )axis.ActiveScale;

      if( scale.PointsCenteredOnTicks )
      {
        float unitLength = axis.GetUnitCoordinateLength();

        if( size > unitLength )
          IncreaseFloat( ( size - unitLength ) / 2f );
      }
      else
      {
        IncreaseFloat( size / 2f );
      }
    }//ExtendForSize()

    /// <summary>
    /// Keeps the larger value of each field on its own, so the result does not depend on merge
    /// order and no margin shrinks.
    /// </summary>
    public void MergeWith( ValueRange other )
    {
      if( LowerFloat < other.LowerFloat )
        LowerFloat = other.LowerFloat;

      if( UpperFloat < other.UpperFloat )
        UpperFloat = other.UpperFloat;

      if( LowerDouble < other.LowerDouble )
        LowerDouble = other.LowerDouble;

      if( UpperDouble < other.UpperDouble )
        UpperDouble = other.UpperDouble;
    }//MergeWith()

    /// <summary>
    /// Both outputs are zeroed first, so they stay 0 when the scale total is 0 or the float margins
    /// fill the whole ruler. Otherwise the ruler minus both margins is spread over the total: ruler
    /// 200, margins 10 and 10, total 9 gives 20 per unit, so lower and upper are 0.5 each.
    /// </summary>
    public void ComputeRelativeSpacing( Axis axis, ref double lower, ref double upper )
    {
      lower = 0d;
      upper = 0d;

      if( axis.ActiveScale.GetTotal() == 0d )
        return;

      float rulerLength = axis.RulerInstance.GetLength();

      if( rulerLength <= LowerFloat + UpperFloat )
        return;

      float availableLength = rulerLength - ( LowerFloat + UpperFloat );
      double unitLength = availableLength / axis.ActiveScale.GetTotal();

      lower = ( float )( LowerFloat / unitLength );
      upper = ( float )( UpperFloat / unitLength );
    }//ComputeRelativeSpacing()
  }//ValueRange
}//Charting.Ranges
