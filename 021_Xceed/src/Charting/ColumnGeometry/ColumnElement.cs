/*
 * Turns one data point of a high-low series into a column that runs from its value to its low
 * value, and works out its coordinates, direction and styles. Calculate reads the value and the
 * low value at mIndex, sets the vertical orientation from them, then fills the X and Y
 * coordinates. CalculateForAppearance does only the first two steps. UpdateBackpointers casts the
 * base mSeries to HighLowSeries into Series, so it must run before any calculation. The
 * orientation decides between the high and low styles when the series-wide modes are selected.
 */
#region

#region Using directives

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.ComponentModel;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Utilities;
using Xceed.Chart.Standard;
using Xceed.Chart.Core;

#endregion

#endregion

namespace Charting.ColumnGeometry
{
  [EditorBrowsable(EditorBrowsableState.Never)]
  [ClassInterface(ClassInterfaceType.AutoDual)]
  internal class ColumnElement : SeriesRendering.ChartElementBase
  {
    protected HighLowSeries Series;
    protected double BaseValue;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public ColumnElement()
    {
      ChartRuntime.ChartInitializer.Initialize();
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    [MethodImpl(MethodImplOptions.NoInlining)]
    public override void UpdateBackpointers(IRebindableParent parent)
    {
      base.UpdateBackpointers(parent);
      Series = (HighLowSeries)mSeries;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public override void Calculate()
    {
      mxDP_Close = CommonFunctions.ToDouble(Series.ValueDataSeries.GetValueForIndex(mIndex));

      BaseValue = CommonFunctions.ToDouble(Series.LowValues.GetValueForIndex(mIndex));

      DetermineVertOrientation();
      CalculateXDimCoordinates();
      CalculateYDimCoordinates();
    }

    /*
    * CalculateYDimCoordinates
    * 
    * Summary: Calculates the YDim coordinates.
    * 
    * See also: CalculateXDimCoordinates, CalculateZDimCoordinates
    */
    [MethodImpl(MethodImplOptions.NoInlining)]
    public override void CalculateYDimCoordinates()
    {
      // by default the y-axis is used
      mY0Coordinate = mSeries.YAxis.GetValueCoordinate(CommonFunctions.ToDouble(mY0YValues.GetValueForIndex(mIndex)));
      // The far end is the low value mapped through the same Y axis, so the column spans from the
      // point's Y value to its low value.
      mY1Coordinate = mSeries.YAxis.GetValueCoordinate(CommonFunctions.ToDouble(Series.LowValues.GetValueForIndex(mIndex)));
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public override void CalculateZDimCoordinates()
    {
      mSeries.ZAxis.Get3DSceneRange(mSeries.GetSeriesIndex(), ref mZ0Coordinate, ref mZ1Coordinate);

      // Depth percent sets the fraction taken from the Z size. For example, an absolute Z size of
      // 10 with DepthPercentValue 60 gives cVal 4, so mZ0Coordinate is lowered by 2 and
      // mZ1Coordinate is raised by 2.
      float cVal = GetAbsZSize() * (100 - Series.DepthPercentValue) / 100f;
      mZ0Coordinate -= cVal / 2;
      mZ1Coordinate += cVal / 2;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public override void CalculateForAppearance()
    {
      mxDP_Close = CommonFunctions.ToDouble(Series.ValueDataSeries.GetValueForIndex(mIndex));
      BaseValue = CommonFunctions.ToDouble(Series.LowValues.GetValueForIndex(mIndex));
      DetermineVertOrientation();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public override void DetermineFillAppearance()
    {
      // In series fill mode, a DPDown point (value at or above its low value) uses HighFillStyle,
      // and any other point uses LowFillStyle. Other modes defer to the base class.
      if (mSeries.AppearanceSettings.FillMode != AppearanceFillMode.Series)
        base.DetermineFillAppearance();
      else if (mVertOrientation == OrientationKinds.VertOrientation.DPDown)
        mFillEffect = Series.HighFillStyle;
      else
        mFillEffect = Series.LowFillStyle;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public override void DetermineLineAppearance()
    {
      if (mSeries.AppearanceSettings.LineMode != AppearanceLineMode.Series)
        base.DetermineLineAppearance();
      else if (mVertOrientation == OrientationKinds.VertOrientation.DPDown)
        mLineProperties = Series.HighBorderStyle;
      else
        mLineProperties = Series.LowBorderStyle;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public override void DetermineVertOrientation()
    {
      // A close of 5 with a base of 8 gives DPUp. A close of 8 with a base of 5 gives DPDown, and
      // so do equal values.
      mVertOrientation = mxDP_Close < BaseValue ?
        OrientationKinds.VertOrientation.DPUp : OrientationKinds.VertOrientation.DPDown;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public override Vector GetLabelBeginVector()
    {
      Vector vec = new Vector();

      vec.x = GetXCenter(); // label goes in the middle
      vec.z = GetZCenter(); // label goes in the middle

      // VAlignY0 puts the label at the column's middle, VAlignY1 at the value end and VAlignY2 at
      // the low end. Other origins leave y as constructed.
      switch (mSeries.DataLabelSettings.LabelOrigin)
      {
        case VertAlign.VAlignY0:

          // label goes in the middle
          vec.y = GetYCenter();
          break;

        case VertAlign.VAlignY1:
          vec.y = mY0Coordinate;
          break;

        case VertAlign.VAlignY2:
          vec.y = mY1Coordinate;
          break;
      }

      return vec;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override void CheckForEmptyDP()
    {
      // The point is empty if its Y value or its low value is DBNull, or if X values are in use
      // and its X value is DBNull.
      mIsEmpty = (mY0YValues[mIndex] == DBNull.Value ||
        Series.LowValues[mIndex] == DBNull.Value ||
        (mScaleX.useXValuesFlag && mXValues[mIndex] == DBNull.Value));
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override bool CanProduceValidValues()
    {
      if (!base.CanProduceValidValues())
        return false;

      // Beyond the base checks, a point with a DBNull low value cannot produce a column.
      return !(Series.LowValues.GetValueForIndex(mIndex) == DBNull.Value);
    }
  }
}
