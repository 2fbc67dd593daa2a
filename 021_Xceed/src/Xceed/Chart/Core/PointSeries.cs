/*
 * Defines a scatter series that draws each data point as a marker of the same Size in X, Y and Z,
 * with an optional Z data series that positions points in depth. The AddPoint overloads append to
 * the Y, X and Z series in parallel. The Z series is part of the data-series queries, label
 * formatting, Z-axis min/max and the category count. BeforeRender picks the scene's shared
 * primitive once, and then RenderDataPoint reuses it for every point in 3D. RenderDataPoint2D
 * builds a GDI shape rectangle for each point and renders it either for the shadow pass or with
 * the point's fill and border.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

using Xceed.Chart.Utilities;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Graphics2D.Shapes;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Standard;

using PointSeriesRendering;
using Charting.Ranges;


namespace Xceed.Chart.Core
{
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[Serializable]
	public class PointSeries : XYScatterSeries
	{
		internal PointStyle pointStyle;
		/// <summary>
		/// Model-unit marker edge, used for all three primitive dimensions, the 2D marker size and
		/// margin inflation.
		/// </summary>
		internal float size;
		internal LevelOfDetail sphereDetail;
		internal bool useZValues;
		internal DataSeries zValues;
		internal FillEffect pointFillEffect;
		internal LineProperties pointBorder;

		[MethodImpl(MethodImplOptions.NoInlining)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public PointSeries()
		{
			this.PointStyle = Core.PointStyle.Bar;
			size = 4f;
			sphereDetail = LevelOfDetail.Highest;
			// Z values are stored as doubles and tagged with the ZValues mask, which is how
			// GetDataSeries and SetDataSeries identify them.
			zValues = new DataSeries(DataSeriesType.Double, Localization.StringTable.GetString(25996), DataSeriesMask.ZValues);
			pointBorder = new LineProperties();
			pointFillEffect = new FillEffect();
			// Default fill for points when the fill mode is Series, and also for the legend entry.
			pointFillEffect.SetSolidColor(Color.Red);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void CreateNonSerializedObjects()
		{
			base.CreateNonSerializedObjects();
			// An existing current data point is kept; a PointDataPoint is created only when none
			// is set.
			if (CurrentDataPoint == null)
			{
				CurrentDataPoint = new PointDataPoint();
			}
		}

		[DefaultValue(4f)]
		[Category("Options")]
		[Description("Controls the size of the value point marks.")]
		public float Size
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return size;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				size = value;
			}
		}

		[Category("Options")]
		[Description("Controls the level of detail of spheres.")]
		[DefaultValue(LevelOfDetail.Highest)]
		public LevelOfDetail SphereDetail
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return sphereDetail;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				sphereDetail = value;
			}
		}

		[Category("Options")]
		[Description("Controls the point style.")]
		[DefaultValue(Core.PointStyle.Bar)]
		public PointStyle PointStyle
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return pointStyle;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				pointStyle = value;
			}
		}

		[Category("Options")]
		[Description("Specifies whether custom Z positions should be used.")]
		[DefaultValue(false)]
		public bool UseZValues
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return useZValues;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				useZValues = value;
			}
		}

		[Category("Data Series")]
		[Description("z values data series.")]
		public DataSeries ZValues
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return zValues;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				// After the swap, back-pointers are refreshed, because PointDataPoint copies
				// zValues in UpdateBackpointers and would otherwise go on reading the replaced
				// series.
				DataSeries.RebindSeries(this, ref zValues, value);
				new ReflectorReplicator().UpdateBackpointers(this, this);
			}
		}

		[Description("Controls the fill effects applied on the points")]
		[Category("Series Appearance")]
		public FillEffect PointFillEffect
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return pointFillEffect;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				pointFillEffect = value;
			}
		}

		[Category("Series Appearance")]
		[Description("Controls the line properties applied on the point borders")]
		public LineProperties PointBorder
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return pointBorder;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				pointBorder = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void AddPoint(double y, double x, double z)
		{
			// Y, X and Z are appended together so that one index addresses all three; UseZValues
			// is not changed, so Z is ignored until it is enabled.
			ValueDataSeries.Add(y);
			xValueSeries.Add(x);
			zValues.Add(z);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void AddPoint(double y, double x, double z, string label)
		{
			ValueDataSeries.Add(y);
			xValueSeries.Add(x);
			zValues.Add(z);
			LabelDataSeries.Add(label);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void AddPoint(double y, double x, double z, string label, FillEffect pointFE)
		{
			ValueDataSeries.Add(y);
			xValueSeries.Add(x);
			zValues.Add(z);
			LabelDataSeries.Add(label);
			if (pointFE != null)
			{
				// A null fill effect is skipped, so the per-point fill list can hold fewer entries
				// than there are values.
				AppearanceSettings.FillEffects.Add(pointFE);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void AddPoint(double y, double x, double z, string label, FillEffect pointFE, LineProperties pointBorder)
		{
			ValueDataSeries.Add(y);
			xValueSeries.Add(x);
			zValues.Add(z);
			LabelDataSeries.Add(label);
			if (pointFE != null)
			{
				AppearanceSettings.FillEffects.Add(pointFE);
			}
			if (pointBorder != null)
			{
				// A null border is skipped in the same way, leaving the per-point line list
				// shorter than the value list.
				AppearanceSettings.LineProperties.Add(pointBorder);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public override DataSeriesCollection GetDataSeries(DataSeriesMask included, DataSeriesMask excluded, bool forceAlign)
		{
			DataSeriesCollection dataSeries = base.GetDataSeries(included, excluded, forceAlign);
			// The Z series is appended after the base series, so it comes last in the collection.
			if (MatchesMask(included, excluded, DataSeriesMask.ZValues))
			{
				((ArrayList)dataSeries).Add(ZValues);
			}
			// Alignment runs only when the caller forces it and the collection is not already
			// aligned.
			if (!dataSeries.IsAligned() && forceAlign)
			{
				dataSeries.Align();
			}
			return dataSeries;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override string GetSeriesTypeStr()
		{
			return Localization.StringTable.GetString(26014);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override SeriesType GetSeriesType()
		{
			return SeriesType.Point;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override string GetFormattedString(int index, string sFormatString)
		{
			// A null format yields an empty string; otherwise the Z token is replaced first and
			// the base replaces the remaining tokens.
			if (sFormatString == null)
			{
				return "";
			}
			string formatString = sFormatString;
			ReplaceDataSeriesToken(Localization.StringTable.GetString(26028), zValues, index, ref formatString);
			return base.GetFormattedString(index, formatString);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override object GetMinValue(DimensionType DimType, int nAxisId)
		{
			if (DimType == DimensionType.ZDimension)
			{
				// With Z values off, the Z range collapses to a boxed int 0 for both minimum and
				// maximum.
				return useZValues ? zValues.GetMinimumValue() : ((object)0);
			}
			return base.GetMinValue(DimType, nAxisId);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override object GetMaxValue(DimensionType DimType, int nAxisId)
		{
			if (DimType == DimensionType.ZDimension)
			{
				return useZValues ? zValues.GetMaximumValue() : ((object)0);
			}
			return base.GetMaxValue(DimType, nAxisId);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override void GetInflateMinMax(Axis axis, ValueRange info)
		{
			if (InflateMarginsEnabled)
			{
				// The range is reset first so earlier extents do not carry over, then extended by
				// the marker size so that markers at the extremes are not clipped.
				info.Reset();
				info.ExtendByAxisOffset(axis, size);
				info.ExtendForVerticalAxis(axis, size);
				info.ExtendForCategoryAxis(axis, size);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override void GetEqualMinMaxInflate(ref double rMin, ref double rMax)
		{
			// Equal bounds are widened by one on each side; for example min = max = 5 gives 4 and
			// 6.
			rMin -= 1.0;
			rMax += 1.0;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override void PopulateLegendSeries()
		{
			// The legend shows the series-level border and fill rather than any per-point
			// settings.
			LegendDataItem legendItem = new LegendDataItem(SeriesName, GetLegendMarkShape(), pointBorder, pointFillEffect);
			OwnerChart.Legend.Data.Items.Add(legendItem);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override LegendMarkShape GetLegendMarkShape()
		{
			return SeriesBase.GetPointLegendMarkShape(pointStyle);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override int GetCategoriesCount()
		{
			int result = base.GetCategoriesCount();
			if (useZValues)
			{
				// With Z in use, the count is limited by the shortest series; for example 10 Y/X
				// values and 7 Z values give 7.
				result = Math.Min(result, ZValues.Count);
			}
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override void SetDataSeries(DataSeriesCollection col)
		{
			base.SetDataSeries(col);
			foreach (DataSeries item in (ArrayList)col)
			{
				// Every series carrying the ZValues mask is assigned in turn, so if several match,
				// the last one wins.
				if (item.Mask == DataSeriesMask.ZValues)
				{
					ZValues = item;
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override bool BeforeRender(SceneGL scene)
		{
			base.BeforeRender(scene);
			// The style decides the primitive; for spheres Low, Medium and High choose Sphere1 to
			// Sphere3, and any other level keeps the primitive returned here.
			scene.AxisParallelPrimitive = scene.GetPointPrimitive(pointStyle);
			if (pointStyle == Core.PointStyle.Sphere)
			{
				switch (sphereDetail)
				{
				case LevelOfDetail.Low:
					scene.AxisParallelPrimitive = scene.Sphere1;
					break;
				case LevelOfDetail.Medium:
					scene.AxisParallelPrimitive = scene.Sphere2;
					break;
				case LevelOfDetail.High:
					scene.AxisParallelPrimitive = scene.Sphere3;
					break;
				}
			}
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override void RenderDataPoint(SceneGL scene)
		{
			// The primitive is shared by the scene, and its centre and dimensions are overwritten
			// for each point before rendering, so it only ever holds the current point's state.
			GLAxisParallelPrimitive primitive = scene.AxisParallelPrimitive;
			CurrentDataPoint.GetCenter(ref primitive.Center);
			primitive.Dimensions.x = size;
			primitive.Dimensions.y = size;
			primitive.Dimensions.z = size;
			scene.RenderPrimitive(primitive, CurrentDataPoint.fillEffect, CurrentDataPoint.lineProperties);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override void RenderDataPoint2D(SceneGDI scene, RenderPass rp)
		{
			ShapeBase shape;
			bool isRectilinear = scene.TryGetPointShape(pointStyle, out shape);
			float x;
			float y;
			SizeF markerSize;
			// Anti-aliased drawing of a shape that is not rectilinear uses unrounded scaling. The
			// corner is computed in model units: x is the centre minus Size/2, and y is the centre
			// plus Size/2. For example, xBegin 10, xEnd 14 and Size 4 give x = 10.
			if (!isRectilinear && ((GraphicsDeviceGDI)scene).SmoothingMode == SmoothingMode.AntiAlias)
			{
				markerSize = scene.ModelScaleSizeNR(size, size);
				x = (CurrentDataPoint.xBegin + CurrentDataPoint.xEnd - size) / 2f;
				y = (CurrentDataPoint.yBegin + CurrentDataPoint.yEnd + size) / 2f;
				x = scene.ModelScaleXNR(x);
				y = scene.ModelScaleYNR(y);
			}
			else
			{
				// Here the scaled centre minus half the scaled size is rounded to whole pixels;
				// for example a centre at 50 px with a width of 4 px gives x 48. AlignSegment then
				// adjusts it against the scaled axis range.
				markerSize = scene.ModelScaleSize(size, size);
				x = scene.ModelScaleX(CurrentDataPoint.GetXCenter());
				y = scene.ModelScaleY(CurrentDataPoint.GetYCenter());
				x = CommonFunctions.Round(x - markerSize.Width / 2f);
				y = CommonFunctions.Round(y - markerSize.Height / 2f);
				float scaleBegin = scene.ModelScaleX(XAxis.RulerInstance.scaleBegin);
				float scaleEnd = scene.ModelScaleX(XAxis.RulerInstance.scaleEnd);
				ChartSceneBaseGDI.AlignSegment(ref x, markerSize.Width, scaleBegin, scaleEnd);
				scaleBegin = scene.ModelScaleY(YAxis.RulerInstance.scaleBegin);
				scaleEnd = scene.ModelScaleY(YAxis.RulerInstance.scaleEnd);
				ChartSceneBaseGDI.AlignSegment(ref y, markerSize.Height, scaleBegin, scaleEnd);
			}
			shape.m_Rect = new RectangleF(x, y, markerSize.Width, markerSize.Height);
			// The shadow pass renders only the shadow and returns before the point's fill and
			// border are activated.
			if (rp == RenderPass.Shadow)
			{
				shape.RenderShadow();
				return;
			}
			((GraphicsDeviceGDI)scene).ActivateFillEffect(CurrentDataPoint.fillEffect);
			((GraphicsDeviceGDI)scene).ActivateLineProperties(CurrentDataPoint.lineProperties, 0);
			shape.Render();
		}
	}
}
