/*
 * A chart series where each point is a bar running from a begin value to an end value. Begin
 * values are kept in the inherited value data series, and end values in a second series tagged
 * with the EndValues mask. AddFloatBar appends to both series together, with optional label, fill
 * and border entries. Axis range queries merge both series for the Y dimension, and the category
 * count is capped at the shorter of the two. Each current data point is drawn either as a 3D
 * primitive picked from the scene by bar style or as a 2D shape mapped from the point's four
 * corner points. Both paths read the style fields stored at the bottom of the class.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.ComponentModel;
using Xceed.Chart.Utilities;
using Xceed.Chart.Standard;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Graphics2D.Shapes;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using Charting.Ranges;
using Chart.FloatBarPoints;

namespace Xceed.Chart.Core
{
	/// <summary>
	/// Represent a bar series where each item in the series contains at least 2 values: begin and end.
	/// Also allows custom bar fill effects to be set on a bar-per-bar basis.
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[Serializable]
	public class FloatBarSeries : Series
	{
		[EditorBrowsable( EditorBrowsableState.Never )]
		public FloatBarSeries()
		{
			// These defaults match the DefaultValue attributes on the matching public properties.
			WidthPercentValue = 50;
			DepthPercentValue = 50;
			BarEdgePercentValue = 15;
			HasTopEdgeValue = true;
			HasBottomEdgeValue = true;
			BarStyleValue = BarStyle.Bar;

			// The inherited value series is reused as the begin-value series and only renamed.
			// Only the end values get a new series, and its EndValues mask is what GetDataSeries
			// and SetDataSeries look for.
			ValueDataSeries.Name = Localization.StringTable.GetString( 21216 );
			EndValuesSeries = new DataSeries( DataSeriesType.Double,
				Localization.StringTable.GetString( 21242 ),
				DataSeriesMask.EndValues );

			FloatBarBorderValue = new LineProperties();
			FloatBarFillEffectValue = new FillEffect();
			// This series-wide fill is the one the legend entry shows.
			FloatBarFillEffectValue.SetSolidColor( Color.Red );
		}

		[EditorBrowsable ( EditorBrowsableState.Never )]
		public override void CreateNonSerializedObjects()
		{
			base.CreateNonSerializedObjects();

			// The render methods read CurrentDataPoint without a null check, so an empty float bar
			// point is created here if none is set yet.
			if( CurrentDataPoint == null )
				CurrentDataPoint = new EmptyFloatBarDataPoint();
		}


		[Category( "Options" )]
		[Description( "Controls the width of bars in percents of the floor grid cell width." )]
		[DefaultValue( 50 )]
		public int WidthPercent
		{
			get
			{
				return WidthPercentValue;
			}
			set
			{
				WidthPercentValue = value;
			}
		}

		[Category( "Options" )]
		[Description( "Controls the depth of bars in percents of the floor grid cell depth." )]
		[DefaultValue( 50 )]
		public int DepthPercent
		{
			get
			{
				return DepthPercentValue;
			}
			set
			{
				DepthPercentValue = value;
			}
		}

		[Category( "Options" )]
		[Description( "Controls the edge percent of smooth edge bars and cut edge bars." )]
		[DefaultValue( 15 )]
		public int BarEdgePercent
		{
			get
			{
				return BarEdgePercentValue;
			}
			set
			{
				// The value is clamped to 0..50, so 70 is stored as 50 and -5 as 0. The width and
				// depth percents take any value unchanged.
				if( value > 50 )
					BarEdgePercentValue = 50;
				else if( value < 0 )
					BarEdgePercentValue = 0;
				else
					BarEdgePercentValue = value;
			}
		}

		[Category( "Options" )]
		[Description( "Controls the visibility of the top edge of smooth edge bars and cut edge bars." )]
		[DefaultValue( true )]
		public bool HasTopEdge
		{
			get
			{
				return HasTopEdgeValue;
			}
			set
			{
				HasTopEdgeValue = value;
			}
		}

		[Category( "Options" )]
		[Description( "Controls the visibility of the bottom edge of smooth edge bars and cut edge bars." )]
		[DefaultValue( true )]
		public bool HasBottomEdge
		{
			get
			{
				return HasBottomEdgeValue;
			}
			set
			{
				HasBottomEdgeValue = value;
			}
		}

		[Category( "Options" )]
		[Description( "Controls the style of the bars." )]
		[DefaultValue( BarStyle.Bar )]
		public BarStyle BarStyle
		{
			get
			{
				return BarStyleValue;
			}
			set
			{
				BarStyleValue = value;
			}
		}

		[Category( "Data Series" )]
		[Description( "data series holding the float bar begin values." )]
		public DataSeries BeginValues
		{
			get
			{ return ValueDataSeries; }
			set
			{
				// The field is passed by ref so RebindSeries can replace it. Back-pointers are
				// then updated across this series after the swap.
				DataSeries.RebindSeries( this, ref ValueDataSeries, value );
				ReflectorReplicator renewer = new ReflectorReplicator();
				renewer.UpdateBackpointers( this, this );
			}
		}

		[Category( "Data Series" )]
		[Description( "data series holding the float bar end values." )]
		public DataSeries EndValues
		{
			get
			{ return EndValuesSeries; }
			set
			{
				DataSeries.RebindSeries( this, ref EndValuesSeries, value );
				ReflectorReplicator renewer = new ReflectorReplicator();
				renewer.UpdateBackpointers( this, this );
			}
		}

		[Category( "Series Appearance" )]
		[Description( "The fill effect applied on the floating bars." )]
		public FillEffect FloatBarFillEffect
		{
			get
			{ return FloatBarFillEffectValue; }
			set
			{
				FloatBarFillEffectValue = value;
			}
		}

		[Category( "Series Appearance" )]
		[Description( "line properties of the floating bars borders." )]
		public LineProperties FloatBarBorder
		{
			get
			{ return FloatBarBorderValue; }
			set
			{
				FloatBarBorderValue = value;
			}
		}

		public void AddFloatBar( double begin, double end )
		{
			// Begin and end are appended as a pair so both series grow by one. This overload adds
			// no label.
			ValueDataSeries.Add( begin );
			EndValuesSeries.Add( end );
		}

		public void AddFloatBar( double begin, double end, string label )
		{
			ValueDataSeries.Add( begin );
			EndValuesSeries.Add( end );
			LabelDataSeries.Add( label );
		}

		public void AddFloatBar( double begin, double end, string label, FillEffect barFE )
		{
			ValueDataSeries.Add( begin );
			EndValuesSeries.Add( end );
			LabelDataSeries.Add( label );

			// A null fill effect appends nothing, so the fill-effect series can end up shorter
			// than the value series.
			if( barFE != null )
				AppearanceSettings.FillEffectSeries.Add( barFE );
		}

		public void AddFloatBar( double begin, double end, string label, FillEffect barFE, LineProperties barBorder )
		{
			ValueDataSeries.Add( begin );
			EndValuesSeries.Add( end );
			LabelDataSeries.Add( label );

			if( barFE != null )
				AppearanceSettings.FillEffectSeries.Add( barFE );

			if( barBorder != null )
				AppearanceSettings.LinePropertiesSeries.Add( barBorder );
		}

		public override DataSeriesCollection GetDataSeries( DataSeriesMask included, DataSeriesMask excluded, bool forceAlign )
		{
			// The base collects its own series by mask, and the end-value series is added only
			// when its mask passes the filter. Alignment happens only if the collection is
			// misaligned and forceAlign is set.
			DataSeriesCollection col = base.GetDataSeries( included, excluded, forceAlign );

			if( MatchesMask( included, excluded, DataSeriesMask.EndValues ) )
				col.Add( EndValues );

			if( !col.IsAligned() )
			{
				if( forceAlign )
					col.Align();
			}

			return col;
		}

		internal override string GetSeriesTypeStr()
		{
			return Localization.StringTable.GetString( 21264 );
		}

		internal override SeriesType GetSeriesType()
		{
			return SeriesType.FloatBar;
		}

		internal override string GetFormattedString( int index, string sFormatString )
		{
			// A null format gives an empty string. Otherwise the begin-value token is replaced,
			// then the end-value token, then the base replaces whatever tokens remain.
			if( sFormatString == null )
				return "";

			string result = sFormatString;

			ReplaceDataSeriesToken( Localization.StringTable.GetString( 21286 ), ValueDataSeries, index, ref result );
			ReplaceDataSeriesToken( Localization.StringTable.GetString( 21304 ), EndValuesSeries, index, ref result );

			result = base.GetFormattedString( index, result );

			return result;
		}

		internal override void GetInflateMinMax( Axis axis, ValueRange info )
		{
			// With margins disabled, info is left untouched and not even reset.
			if( InflateMarginsEnabled == false )
				return;

			info.Reset();

			info.ExtendForLogarithmicAxis( axis, this, WidthPercentValue );
			info.ExtendForSeriesEdges( axis, this, DepthPercentValue );
		}

		internal override object GetMinValue( DimensionType DimType, int nAxisId )
		{
			// For Y, the result is the smaller of the two series minima. For example, a begin
			// minimum of 3 and an end minimum of 1 return 1. If either series reports DBNull, the
			// result is DBNull, and on a tie the end value is returned.
			if( DimType == DimensionType.YDimension )
			{
				object oB = ValueDataSeries.GetMinimumValue();
				object oE;
				if( oB == DBNull.Value )
					return DBNull.Value;
				oE = EndValuesSeries.GetMinimumValue();
				if( oE == DBNull.Value )
					return DBNull.Value;
				if( CommonFunctions.ToDouble( oB ) < CommonFunctions.ToDouble( oE ) )
					return oB;
				return oE;
			}

			return base.GetMinValue( DimType, nAxisId );
		}

		internal override object GetMaxValue( DimensionType DimType, int nAxisId )
		{
			// For Y, the result is the larger of the two maxima. For example, a begin maximum of
			// 10 and an end maximum of 12 return 12. DBNull from either series gives DBNull, and a
			// tie returns the end value.
			if( DimType == DimensionType.YDimension )
			{
				object oB = ValueDataSeries.GetMaximumValue();
				object oE;
				if( oB == DBNull.Value )
					return DBNull.Value;
				oE = EndValuesSeries.GetMaximumValue();
				if( oE == DBNull.Value )
					return DBNull.Value;
				if( CommonFunctions.ToDouble( oB ) > CommonFunctions.ToDouble( oE ) )
					return oB;
				return oE;
			}

			return base.GetMaxValue( DimType, nAxisId );
		}

		internal override void PopulateLegendSeries()
		{
			// The legend uses the series-wide border and fill, not any per-bar entries.
			LegendDataItem item = new LegendDataItem(
				SeriesName,
				GetLegendMarkShape(),
				FloatBarBorderValue,
				FloatBarFillEffectValue );

			OwnerChart.LegendData.Data.Items.Add( item );
		}

		internal override LegendMarkShape GetLegendMarkShape()
		{
			return SeriesBase.GetBarLegendMarkShape( BarStyleValue );
		}

		internal override int GetCategoriesCount()
		{
			// If the base reports 5 categories but only 3 end values exist, 3 bars are counted.
			int nCount = base.GetCategoriesCount();
			return Math.Min( nCount, EndValuesSeries.Count );
		}

		internal override void SetDataSeries( DataSeriesCollection col )
		{
			base.SetDataSeries( col );
			// Each matching series goes through the EndValues setter, so rebinding and the
			// back-pointer update run. If several series carry the EndValues mask, the last one
			// wins.
			foreach( DataSeries ds in col )
			{
				if( ds.Mask == DataSeriesMask.EndValues )
				{
					EndValues = ds;
				}
			}
		}

		internal override void RenderDataPoint( SceneGL scene )
		{
			GLAxisParallelPrimitive barPrimitive = scene.GetBarPrimitive( BarStyleValue );
			GLAxisParallelPrimitive glBar = barPrimitive;
			// For cone and pyramid styles, a point displayed inverted switches to the
			// opposite-pointing primitive. Other styles keep the primitive the scene returned.
			switch( BarStyleValue )
			{
				case BarStyle.Cone:
					if( CurrentDataPoint.GetDisplayVertOrientation()
						== OrientationKinds.VertOrientation.Inverted )
					{
						glBar = scene.InvertedCone;
					}
					break;
				case BarStyle.InvertedCone:
					if( CurrentDataPoint.GetDisplayVertOrientation()
						== OrientationKinds.VertOrientation.Inverted )
					{
						glBar = scene.Cone;
					}
					break;
				case BarStyle.Pyramid:
					if( CurrentDataPoint.GetDisplayVertOrientation()
						== OrientationKinds.VertOrientation.Inverted )
					{
						glBar = scene.InvertedPyramid;
					}
					break;
				case BarStyle.InvertedPyramid:
					if( CurrentDataPoint.DisplayOrientation
						== OrientationKinds.VertOrientation.Inverted )
					{
						glBar = scene.Pyramid;
					}
					break;
				default:
					break;
			}

			// Edge settings are applied before the point's geometry is written, and they have no
			// effect on primitives that are not edge bars.
			ApplyEdgeBarProperties( glBar );

			// This point's center and size are written into the primitive's own fields by ref
			// before it is rendered.
			CurrentDataPoint.GetCenter( ref glBar.Center );
			CurrentDataPoint.GetDimensions( ref glBar.Dimensions );

			scene.RenderPrimitive( glBar, CurrentDataPoint.FillEffect, CurrentDataPoint.LineProperties );
		}

		internal void ApplyEdgeBarProperties( GLAxisParallelPrimitive barPrimitive )
		{
			// The cast yields null for primitives that are not edge bars, and those are left
			// unchanged.
			GLEdgeBar edgePrimitive = barPrimitive as GLEdgeBar;
			if (edgePrimitive != null)
			{
				edgePrimitive.EdgePercent = BarEdgePercentValue;
				edgePrimitive.m_bHasTopEdge = HasTopEdgeValue;
				edgePrimitive.m_bHasBottomEdge = HasBottomEdgeValue;
			}
		}

		internal override void RenderDataPoint2D( SceneGDI scene, RenderPass rp )
		{
			ShapeBase barShape = GetShapeForBar2D( scene );

			// The four normalized corner points of the current point are mapped into a scene
			// rectangle on the chosen shape.
			barShape.m_Rect = scene.MapNormRectPoints( CurrentDataPoint.Point0, CurrentDataPoint.Point1,
				CurrentDataPoint.Point2, CurrentDataPoint.Point3 );

			// The shadow pass draws only the shadow and returns without activating this point's
			// fill or line settings.
			if( rp == RenderPass.Shadows )
			{
				barShape.RenderShadow();
				return;
			}

			scene.ActivateFillEffect( CurrentDataPoint.FillEffect );
			scene.ActivateLineProperties( CurrentDataPoint.LineProperties, 0 );

			barShape.Render();
		}

		protected ShapeBase GetShapeForBar2D( SceneGDI scene )
		{
			// In 2D, Bar and Cylinder both draw rectangles, and Cone and Pyramid give the same
			// triangles. Unknown styles fall back to a rectangle.
			switch( BarStyleValue )
			{
				case BarStyle.Bar:
					return scene.Rectangle;
				case BarStyle.Cylinder:
					return scene.Rectangle;
				case BarStyle.Ellipsoid:
					return scene.Ellipse;
				case BarStyle.Cone:
					if( CurrentDataPoint.GetDisplayVertOrientation()
						== OrientationKinds.VertOrientation.Inverted )
					{
						return scene.InvertedTriangle;
					}
					return scene.Triangle;
				case BarStyle.InvertedCone:
					if( CurrentDataPoint.GetDisplayVertOrientation()
						== OrientationKinds.VertOrientation.Inverted )
					{
						return scene.Triangle;
					}
					return scene.InvertedTriangle;
				case BarStyle.Pyramid:
					if( CurrentDataPoint.GetDisplayVertOrientation()
						== OrientationKinds.VertOrientation.Inverted )
					{
						return scene.InvertedTriangle;
					}
					return scene.Triangle;
				case BarStyle.InvertedPyramid:
					if( CurrentDataPoint.GetDisplayVertOrientation()
						== OrientationKinds.VertOrientation.Inverted )
					{
						return scene.Triangle;
					}
					return scene.InvertedTriangle;
				case BarStyle.SmoothEdgeBar:
					// Edge percent and edge flags are set on the scene's edge shape before it is
					// returned for drawing.
					SetBarEdgeProperties2D( scene.SmoothEdgeBar );

					return scene.SmoothEdgeBar;
				case BarStyle.CutEdgeBar:
					SetBarEdgeProperties2D( scene.CutEdgeBar );

					return scene.CutEdgeBar;
				default:
					return scene.Rectangle;
			}
		}

		/// <summary>
		/// When a point is displayed inverted, the top and bottom flags are swapped. For example,
		/// HasTopEdge true and HasBottomEdge false on an inverted point gives the shape a bottom
		/// edge only.
		/// </summary>
		protected void SetBarEdgeProperties2D( CutEdgeBar edgeBar )
		{
			edgeBar.m_fEdgePercent = BarEdgePercentValue;
			
			if( CurrentDataPoint.GetDisplayVertOrientation()
				== OrientationKinds.VertOrientation.Standard )
			{
				edgeBar.m_bHasTopEdge = HasTopEdgeValue;
				edgeBar.m_bHasBottomEdge = HasBottomEdgeValue;
			}
			else
			{
				edgeBar.m_bHasTopEdge = HasBottomEdgeValue;
				edgeBar.m_bHasBottomEdge = HasTopEdgeValue;
			}
		}

		/// <summary>
		/// Passed to the range extension in GetInflateMinMax when margins are enabled.
		/// </summary>
		internal int WidthPercentValue;

		/// <summary>
		/// Passed to the series-edge extension in GetInflateMinMax.
		/// </summary>
		internal int DepthPercentValue;

		/// <summary>
		/// Picks the 3D primitive, the 2D shape and the legend mark shape.
		/// </summary>
		internal BarStyle BarStyleValue;

		/// <summary>
		/// Kept within 0..50 when set through BarEdgePercent, and copied onto edge-bar primitives
		/// and shapes.
		/// </summary>
		internal int BarEdgePercentValue;

		internal bool HasTopEdgeValue;

		internal bool HasBottomEdgeValue;

		/// <summary>
		/// Holds the end values, growing alongside the begin values in ValueDataSeries when bars
		/// are added through AddFloatBar.
		/// </summary>
		internal DataSeries EndValuesSeries;

		internal Xceed.Chart.Standard.FillEffect FloatBarFillEffectValue;

		internal Xceed.Chart.Standard.LineProperties FloatBarBorderValue;
	}
}
