/*
 * Computes each point's box and appearance for a point series, whose markers are Size wide in
 * every direction. UpdateBackpointers caches the owning PointSeries and its Z values, and the
 * other methods read that cache, so it has to run before them. The Y extent is widened by half the
 * marker size, Z comes from the Z values when they are enabled, and fill and border come from
 * series-level settings in Series mode. Points with a DBNull Y, X or Z entry are flagged as empty.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

using Xceed.Chart.Core;
using Xceed.Chart.Utilities;

namespace PointSeriesRendering
{
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal class PointDataPoint : SeriesRendering.ChartElementBase
	{
		[NonSerialized]
		protected DataSeries zValues;
		[NonSerialized]
		protected PointSeries ownerSeries;

		[EditorBrowsable(EditorBrowsableState.Never)]
		[MethodImpl(MethodImplOptions.NoInlining)]
		public override void UpdateBackpointers(IRebindableParent parent)
		{
			base.UpdateBackpointers(parent);
			// The parent series is cast to PointSeries, so this point type only works under a
			// PointSeries; the Z values reference is copied here and is refreshed only when this
			// method runs again.
			ownerSeries = (PointSeries)base.parentSeries;
			zValues = ownerSeries.zValues;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public override void CalculateYDimCoordinates()
		{
			base.CalculateYDimCoordinates();
			// The Y span is widened around the value by half the marker size, and the direction
			// follows axis inversion. For example, Size 4 with yBegin = yEnd = 10 gives yBegin 8
			// and yEnd 12, or the swapped pair on an inverted axis.
			float halfSize = ownerSeries.size / 2f;
			if (base.parentSeries.YAxis.RulerInstance.isInverted)
			{
				yEnd -= halfSize;
				yBegin += halfSize;
			}
			else
			{
				yEnd += halfSize;
				yBegin -= halfSize;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public override void CalculateZDimCoordinates()
		{
			// Custom Z gives a zero-depth position at the scaled Z value; GetMarkerDepth supplies
			// the depth.
			if (ownerSeries.useZValues)
			{
				if (dataPointIndex < zValues.Count)
				{
					double value = CommonFunctions.ToDouble(zValues.GetValueForIndex(dataPointIndex));
					this.zBegin = (this.zEnd = base.parentSeries.ZAxis.GetValueCoordinate(value));
				}
				else
				{
					// A point with no Z entry is placed at coordinate 0 instead of failing on the
					// index.
					this.zBegin = (this.zEnd = 0f);
				}
			}
			else
			{
				base.CalculateZDimCoordinates();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public override void DetermineFillAppearance()
		{
			if (base.parentSeries.AppearanceSettings.FillModeValue == AppearanceMode.Series)
			{
				// In Series mode every point shares the series' point fill; otherwise the base
				// picks a per-point fill.
				fillEffect = ownerSeries.pointFillEffect;
			}
			else
			{
				base.DetermineFillAppearance();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public override void DetermineLineAppearance()
		{
			if (base.parentSeries.AppearanceSettings.LineModeValue == AppearanceMode.Series)
			{
				lineProperties = ownerSeries.pointBorder;
			}
			else
			{
				base.DetermineLineAppearance();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override bool CanProduceValidValues()
		{
			bool result;
			if (!base.CanProduceValidValues())
			{
				result = false;
			}
			else if (!ownerSeries.useZValues)
			{
				result = true;
			}
			else
			{
				// With Z values in use, a point whose Z entry is DBNull cannot produce a value,
				// even if X and Y are valid. A point past the end of the Z values sits at Z 0.
				result = (dataPointIndex >= zValues.Count
					|| zValues.GetValueForIndex(dataPointIndex) != DBNull.Value);
			}
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override void CheckForEmptyDP()
		{
			int index = dataPointIndex;
			// The X and Z checks run only when those series are in use, and the Z check also
			// requires the index to be in range.
			isEmpty = yValues[index] == DBNull.Value
				|| (scatterSeries.useXValuesFlag && xValues[index] == DBNull.Value)
				|| (ownerSeries.useZValues && index < zValues.Count && zValues[index] == DBNull.Value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public override float GetMarkerDepth()
		{
			return ownerSeries.size;
		}
	}
}
