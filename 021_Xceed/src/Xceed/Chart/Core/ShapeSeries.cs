using System;
using System.Collections;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Drawing;
using Xceed.Chart.Utilities;
using Xceed.Chart.Standard;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Graphics2D.Shapes;
using Charting.Ranges;
using ChartShapeRendering;

namespace Xceed.Chart.Core
{
	/// <summary>
	/// A series that displays shapes positioned by x, y and z values and sized by x, y and z sizes.
	/// </summary>
	[Serializable]
	[ClassInterface( ClassInterfaceType.AutoDual )]
	public class ShapeSeries : XYScatterSeries, IComparer
	{
		// Constructor
		/// <summary>
		/// Creates a new instance of a shape series
		/// </summary>
		[EditorBrowsable( EditorBrowsableState.Never )]
		public ShapeSeries()
			: base()
		{
			// The series defaults to a solid red fill and a default border.
			shapeFillEffectValue = new FillEffect();
			shapeFillEffectValue.SetSolidColor( Color.Red );
			shapeBorderValue = new LineProperties();
			zValuesSeries = new DataSeries( DataSeriesType.Double, Localization.StringTable.GetString( 31092 ), DataSeriesMask.ZValues );
			xSizesSeries = new DataSeries( DataSeriesType.Double, Localization.StringTable.GetString( 31110 ), DataSeriesMask.XSizes );
			ySizesSeries = new DataSeries( DataSeriesType.Double, Localization.StringTable.GetString( 31126 ), DataSeriesMask.YSizes );
			zSizesSeries = new DataSeries( DataSeriesType.Double, Localization.StringTable.GetString( 31142 ), DataSeriesMask.ZSizes );
			// All size units default to Scale, which matches the DefaultValue attributes.
			xSizesUnitsValue = MeasurementUnits.Scale;
			ySizesUnitsValue = MeasurementUnits.Scale;
			zSizesUnitsValue = MeasurementUnits.Scale;
		}

		#region Overrides

		// Methods

		/// <summary>
		/// Serializable series objects must implement CreateNonSerializedObjects
		/// to initialize objects that need to be set up after deserialization.
		/// </summary>
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override void CreateNonSerializedObjects()
		{
			// The base objects are set up first. The view is created only if it is missing, so an
			// existing one is kept.
			base.CreateNonSerializedObjects();

			// Make sure the operation objects are created
			if( CurrentDataPoint == null )
			{
				// After deserialization the view has to exist before any render reads
				// CurrentDataPoint.
				CurrentDataPoint = new ShapeSeriesView();
			}
		}

		/// <summary>
		/// Compare two shapes. Used in the default sorting.
		/// </summary>
		/// <returns> an int indicating the result of the comparison</returns>
		public int Compare( object objA, object objB )
		{
			double dLeft;
			double dRight;
			object dataRight = zSizesSeries.GetValueForIndex( (int)objA );
			object dataLeft = zSizesSeries.GetValueForIndex( (int)objB );

			// if using z values, create offset from z to cater for custom z spacing
			if( UseZValuesFlag )
			{
				// get actual z data value
				object dataRightTemp = zValuesSeries.GetValueForIndex( (int)objA );
				object dataLeftTemp = zValuesSeries.GetValueForIndex( (int)objB );

				// Missing values sort last. If A lacks its z value or z size it goes after B, and
				// two incomplete shapes compare equal.
				if( ( dataRightTemp == DBNull.Value ) || ( dataRight == DBNull.Value ) )
				{
					if( ( dataLeftTemp == DBNull.Value ) || ( dataLeft == DBNull.Value ) )
					{
						return 0;
					}
					return 1;
				}
				if( ( dataLeftTemp == DBNull.Value ) || ( dataLeft == DBNull.Value ) )
				{
					return -1;
				}

				// subtract half the size from actual z value, to get correct shape start position
				dLeft = CommonFunctions.ToDouble( dataRightTemp ) - ( 0.5 * CommonFunctions.ToDouble( dataRight ) );
				dRight = CommonFunctions.ToDouble( dataLeftTemp ) - ( 0.5 * CommonFunctions.ToDouble( dataLeft ) );
			}
			else
			{
				// Without custom z values, a missing z size also sorts the shape after shapes that
				// have one.
				if( dataRight == DBNull.Value )
				{
					if( dataLeft == DBNull.Value )
					{
						return 0;
					}
					return 1;
				}
				if( dataLeft == DBNull.Value )
				{
					return -1;
				}

				// use reverse z sizes
				dLeft = -CommonFunctions.ToDouble( dataRight );
				dRight = -CommonFunctions.ToDouble( dataLeft );
			}

			// Order is descending on the key: a smaller key for A returns 1, so A is placed after
			// B. With z values, the shape with key 4 comes before the one with key 1.
			if( dLeft < dRight )
			{
				return 1;
			}

			if( dLeft > dRight )
			{
				return -1;
			}
			return 0;
		}

		#endregion


		#region Properties

		/// <summary>
		/// Gets or sets the style of the shapes.
		/// </summary>
		[Description( "Controls the style of the shapes." )]
		[Category( "Options" )]
		[DefaultValue( BarStyle.Bar )]
		public BarStyle ShapeStyle
		{
			get
			{
				// style of the shapes
				return shapeStyleValue;
			}
			set
			{
				// style of the shapes
				shapeStyleValue = value;
			}
		}

		/// <summary>
		/// specifies whether custom Z positions should be used
		/// </summary>
		[Category( "Options" )]
		[Description( "Specifies whether custom Z positions should be used" )]
		[DefaultValue( false )]
		public bool UseZValues
		{
			get
			{
				// specifies whether custom Z positions should be used
				return UseZValuesFlag;
			}
			set
			{
				// specifies whether custom Z positions should be used
				UseZValuesFlag = value;
			}
		}

		/// <summary>
		/// Gets or sets the series z values data
		/// </summary>
		[Description( "z values data series" )]
		[Category( "Data Series" )]
		public DataSeries ZValues
		{
			get
			{
				return zValuesSeries;
			}
			set
			{
				// Rebinding goes through the parent before backpointers are refreshed. Assigning
				// the field directly would skip both steps.
				DataSeries.RebindSeries( ParentRebindable, ref zValuesSeries, value );
				ReflectorReplicator itRepl = new ReflectorReplicator();
				itRepl.UpdateBackpointers( this, this );
			}
		}

		/// <summary>
		/// Gets or sets the series x data sizes
		/// </summary>
		[Category( "Data Series" )]
		[Description( "x size data series" )]
		public DataSeries XSizes
		{
			get
			{
				return xSizesSeries;
			}
			set
			{
				// Same rebind and backpointer update as ZValues.
				DataSeries.RebindSeries( ParentRebindable, ref xSizesSeries, value );
				ReflectorReplicator itRepl = new ReflectorReplicator();
				itRepl.UpdateBackpointers( this, this );
			}
		}

		/// <summary>
		/// Gets or sets the series y data sizes
		/// </summary>
		[Category( "Data Series" )]
		[Description( "y size data series" )]
		public DataSeries YSizes
		{
			get
			{
				return ySizesSeries;
			}
			set
			{
				// Same rebind and backpointer update as ZValues.
				DataSeries.RebindSeries( ParentRebindable, ref ySizesSeries, value );
				ReflectorReplicator itRepl = new ReflectorReplicator();
				itRepl.UpdateBackpointers( this, this );
			}
		}

		/// <summary>
		/// Gets or sets the series z data sizes
		/// </summary>
		[Description( "z size data series" )]
		[Category( "Data Series" )]
		public DataSeries ZSizes
		{
			get
			{
				return zSizesSeries;
			}
			set
			{
				// Same rebind and backpointer update as ZValues.
				DataSeries.RebindSeries( ParentRebindable, ref zSizesSeries, value );
				ReflectorReplicator itRepl = new ReflectorReplicator();
				itRepl.UpdateBackpointers( this, this );
			}
		}

		/// <summary>
		/// Gets or sets the measurement units of the X sizes.
		/// </summary>
		[Category( "Options" )]
		[Description( "Defines the measurement units of the X sizes" )]
		[DefaultValue( MeasurementUnits.Scale )]
		public MeasurementUnits XSizesUnits
		{
			get
			{
				// specifies the size measuring units
				return xSizesUnitsValue;
			}
			set
			{
				// Only Model and Scale are accepted. Any other unit throws and leaves the stored
				// value unchanged.
				switch( value )
				{
					case MeasurementUnits.Model:
					case MeasurementUnits.Scale:
						xSizesUnitsValue = value;
						break;
					default:
						throw new System.Exception( "Invalid X Sizes Units" );
				}
			}
		}

		/// <summary>
		/// Gets or sets the measurement units of the Y sizes.
		/// </summary>
		[Category( "Options" )]
		[Description( "Defines the measurement units of the Y sizes" )]
		[DefaultValue( MeasurementUnits.Scale )]
		public MeasurementUnits YSizesUnits
		{
			get
			{
				// units of the y sizes
				return ySizesUnitsValue;
			}
			set
			{
				// Only Model and Scale are accepted; anything else throws.
				switch( value )
				{
					case MeasurementUnits.Model:
					case MeasurementUnits.Scale:
						ySizesUnitsValue = value;
						break;
					default:
						throw new System.Exception( "Invalid Y Sizes Units" );
				}
			}
		}

		/// <summary>
		/// Gets or sets the measurement units of the Z sizes.
		/// </summary>
		[Description( "Defines the measurement units of the Z sizes" )]
		[Category( "Options" )]
		[DefaultValue( MeasurementUnits.Scale )]
		public MeasurementUnits ZSizesUnits
		{
			get
			{
				// units of the z sizes
				return zSizesUnitsValue;
			}
			set
			{
				// Only Model and Scale are accepted; anything else throws.
				switch( value )
				{
					case MeasurementUnits.Model:
					case MeasurementUnits.Scale:
						zSizesUnitsValue = value;
						break;
					default:
						throw new System.Exception( "Invalid Z Sizes Units" );
				}
			}
		}

		/// <summary>
		/// Gets or sets the FillEffect of the shape series
		/// </summary>
		[Description( "Controls the fill effects applied on the points" )]
		[Category( "Series Appearance" )]
		public FillEffect ShapeFillEffect
		{
			get
			{
				return shapeFillEffectValue;
			}
			set
			{
				shapeFillEffectValue = value;
			}
		}

		/// <summary>
		/// Gets or sets the LineProperties of the shape series
		/// </summary>
		[Description( "Controls the line properties applied on the point borders" )]
		[Category( "Series Appearance" )]
		public LineProperties ShapeBorder
		{
			get
			{
				return shapeBorderValue;
			}
			set
			{
				shapeBorderValue = value;
			}
		}
		#endregion // Properties

		#region Public Methods

		/// <summary>
		/// Separates the provided x,y,z,xsize, ysize, zsize in arrays.
		/// </summary>
		/// <param name="y">y value</param>
		/// <param name="x">x value</param>
		/// <param name="z">z value</param>
		/// <param name="xsize">x size value</param>
		/// <param name="ysize">y size values</param>
		/// <param name="zsize">z size value</param>
		public void AddShape( double y, double x, double z, double xsize, double ysize, double zsize )
		{
			// All six data series grow together, so indexes stay matched across positions and
			// sizes. A z value is added even when UseZValues is off.
			ValueDataSeries.Add( y );
			xValueSeries.Add( x );
			zValuesSeries.Add( z );
			ySizesSeries.Add( ysize );
			xSizesSeries.Add( xsize );
			zSizesSeries.Add( zsize );
		}

		/// <summary>
		/// Separates the provided x,y,z,size and label in arrays
		/// </summary>
		/// <param name="y">y value</param>
		/// <param name="x">x value</param>
		/// <param name="z">z value</param>
		/// <param name="xsize">x size value</param>
		/// <param name="ysize">y size values</param>
		/// <param name="zsize">z size value</param>
		/// <param name="label">label</param>
		public void AddShape( double y, double x, double z, double xsize, double ysize, double zsize, string label )
		{
			// The label series grows with the data series as well.
			ValueDataSeries.Add( y );
			xValueSeries.Add( x );
			zValuesSeries.Add( z );
			ySizesSeries.Add( ysize );
			xSizesSeries.Add( xsize );
			zSizesSeries.Add( zsize );
			LabelDataSeries.Add( label );
		}

		/// <summary>
		/// Separates the provided x,y,z,size and label in arrays
		/// </summary>
		/// <param name="y">y value</param>
		/// <param name="x">x value</param>
		/// <param name="z">z value</param>
		/// <param name="xsize">x size value</param>
		/// <param name="ysize">y size values</param>
		/// <param name="zsize">z size value</param>
		/// <param name="label">label</param>
		/// <param name="pointFE">the point's fill effect</param>
		public void AddShape( double y, double x, double z, double xsize, double ysize, double zsize, string label, FillEffect pointFE )
		{
			ValueDataSeries.Add( y );
			xValueSeries.Add( x );
			zValuesSeries.Add( z );
			ySizesSeries.Add( ysize );
			xSizesSeries.Add( xsize );
			zSizesSeries.Add( zsize );
			LabelDataSeries.Add( label );
			// A per-point fill effect is added only when given. The fill list can then be shorter
			// than the data, and later entries need not line up with point indexes.
			if( pointFE != null )
			{
				AppearanceSettings.FillEffects.Add( pointFE );
			}
		}

		/// <summary>
		/// Separates the provided x,y,z,size and label in arrays
		/// </summary>
		/// <param name="y">y value</param>
		/// <param name="x">x value</param>
		/// <param name="z">z value</param>
		/// <param name="xsize">x size value</param>
		/// <param name="ysize">y size values</param>
		/// <param name="zsize">z size value</param>
		/// <param name="label">label</param>
		/// <param name="pointFE">the point's fill effect</param>
		/// <param name="pointBorder">the line properties of the border</param>
		public void AddShape( double y, double x, double z, double xsize, double ysize, double zsize, string label, FillEffect pointFE, LineProperties pointBorder )
		{
			ValueDataSeries.Add( y );
			xValueSeries.Add( x );
			zValuesSeries.Add( z );
			ySizesSeries.Add( ysize );
			xSizesSeries.Add( xsize );
			zSizesSeries.Add( zsize );
			LabelDataSeries.Add( label );
			// The fill effect is added only when given, so it can fall out of step with point
			// indexes.
			if( pointFE != null )
			{
				AppearanceSettings.FillEffects.Add( pointFE );
			}
			// The border follows the same rule: it is added only when given.
			if( pointBorder != null )
			{
				AppearanceSettings.LineProperties.Add( pointBorder );
			}
		}

		/// <summary>
		/// Creates and populates a datasetcollection based on the included/excluded masks.
		/// </summary>
		/// <param name="included">a mask specifying which datasets to include</param>
		/// <param name="excluded">a mask specifying which datasets to exclude</param>
		/// <param name="forceAlign">boolean indicating whether to align the returned DataSets</param>
		/// <returns>A New DataSeriesCollection</returns>
		public override DataSeriesCollection GetDataSeries( DataSeriesMask included, DataSeriesMask excluded, bool forceAlign )
		{
			// The base collection is taken first and the shape series are appended after it in a
			// fixed order: z values, x sizes, y sizes, z sizes.
			DataSeriesCollection outList = base.GetDataSeries( included, excluded, forceAlign );

			// add on z positions, if specified
			if( MatchesMask( included, excluded, DataSeriesMask.ZValues ) )
			{
				outList.Add( ZValues );
			}

			// add on x sizes, if specified
			if( MatchesMask( included, excluded, DataSeriesMask.XSizes ) )
			{
				outList.Add( XSizes );
			}

			// add on y sizes, if specified
			if( MatchesMask( included, excluded, DataSeriesMask.YSizes ) )
			{
				outList.Add( YSizes );
			}

			// add on z sizes, if specified
			if( MatchesMask( included, excluded, DataSeriesMask.ZSizes ) )
			{
				outList.Add( ZSizes );
			}

			// align the arrays if specified and if they need it
			if( ! outList.IsAligned() )
			{
				if( forceAlign )
				{
					outList.Align();
				}
			}
			return outList;
		}

		#endregion // Public Methods

		#region Public internal method

		/// <summary>
		/// Gets the series type for use in serialization.
		/// </summary>
		internal override string GetSeriesTypeStr()
		{
			return "shapeSeries";
		}

		/// <summary>
		/// Gets the series type.
		/// </summary>
		internal override SeriesType GetSeriesType()
		{
			return SeriesType.Shape;
		}

		/// <summary>
		/// Gets the formatted string for the provided index encoded with the format specified
		/// </summary>
		/// <remarks>
		/// Besides the tags handled by the base series, the Z, XSize, YSize and ZSize tags are replaced
		/// with the values of the current point.
		/// </remarks>
		/// <param name="index">an index into the dataset</param>
		/// <param name="sFormatString">
		///	a string that controls how the data will be displayed
		///	</param>
		/// <returns>A formatted string.</returns>
		internal override string GetFormattedString( int index, string sFormatString )
		{
			// A null format gives an empty string rather than an error.
			if( sFormatString == null )
			{
				return "";
			}
			string sFormat = sFormatString;

			// z position
			ReplaceDataSeriesToken( "Z", zValuesSeries, index, ref sFormat );
			// x size
			ReplaceDataSeriesToken( "XSize", xSizesSeries, index, ref sFormat );
			// y size
			ReplaceDataSeriesToken( "YSize", ySizesSeries, index, ref sFormat );
			// z size
			ReplaceDataSeriesToken( "ZSize", zSizesSeries, index, ref sFormat );

			// Base tokens are handled after the shape ones.
			sFormat = base.GetFormattedString( index, sFormat );

			return sFormat;
		}

		/// <summary>
		/// Returns a minimum limit for an axis, based on the dimension it is mapped to.
		/// </summary>
		/// <param name="DimType">dimension type of the axis</param>
		/// <param name="nAxisId">Id of the axis.</param>
		/// <returns>The minimum usable value for an axis mapped to a given dimension.</returns>
		internal override object GetMinValue( DimensionType DimType, int nAxisId )
		{
			object obj = 0;

			switch( DimType )
			{
				case DimensionType.XDimension:
					// Without x values the minimum stays 0. The maximum is the category count, so
					// categories span 0 to count.
					if( useXValuesFlag )
					{
						// calculate minimum value			
						obj = GetDimensionMin( DimensionType.XDimension );
					}
					break;
				case DimensionType.YDimension:
					// calculate minimum value			
					obj = GetDimensionMin( DimensionType.YDimension );
					break;
				case DimensionType.ZDimension:
					// Without custom z values each series takes one z slot, from its series index
					// to index + 1.
					if( UseZValuesFlag )
					{
						// calculate minimum value
						obj = GetDimensionMin( DimensionType.ZDimension );
					}
					else
					{
						obj = GetSeriesIndex();
					}
					break;
			}
			return obj;
		}

		/// <summary>
		/// Returns a maximum limit for an axis, based on the dimension it is mapped to.
		/// </summary>
		/// <param name="DimType">dimension type of the axis</param>
		/// <param name="nAxisId">Id of the axis.</param>
		/// <returns>The maximum usable value for an axis mapped to a given dimension.</returns>
		internal override object GetMaxValue( DimensionType DimType, int nAxisId )
		{
			object obj = 0;

			switch( DimType )
			{
				case DimensionType.XDimension:
					if( useXValuesFlag )
					{
						// calculate maximum value
						obj = GetDimensionMax( DimensionType.XDimension );
					}
					else
					{
						// Pairs with the minimum of 0 when x values are not used.
						obj = GetCategoriesCount();
					}
					break;
				case DimensionType.YDimension:
					// calculate maximum value
					obj = GetDimensionMax( DimensionType.YDimension );
					break;
				case DimensionType.ZDimension:
					if( UseZValuesFlag )
					{
						// calculate maximum value
						obj = GetDimensionMax( DimensionType.ZDimension );
					}
					else
					{
						// Upper bound of this series' single z slot.
						obj = GetSeriesIndex() + 1;
					}
					break;
			}
			return obj;
		}

		/// <summary>
		/// Returns the adjusted maximum/minimum values in order to fix the equal minimum/maximum limit problem
		/// faced when auto scaling.
		/// </summary>
		/// <param name="rMin">minimum value adjusted</param>
		/// <param name="rMax">maximum value adjusted</param>
		internal override void GetEqualMinMaxInflate( ref double rMin, ref double rMax )
		{
			// Used when min equals max. A range of 5 to 5 becomes 4 to 6, one unit each side.
			rMin = rMin - 1;
			rMax = rMax + 1;
		}


		/// <summary>
		/// Fills the value range with the given data.
		/// </summary>
		/// <param name="axis">Axis to inflate the axis members for</param>
		/// <param name="info">value range to use.</param>
		internal override void GetInflateMinMax( Axis axis, ValueRange info )
		{
			if( !InflateMarginsEnabled )
				return;

			// Reset first so that only the extents added below apply. Only axes whose sizes are in
			// Model units get a margin.
			info.Reset();
			object objData;
			double rSize;

			// X sizes extend the offset axis, Y sizes the vertical axis and Z sizes the category
			// axis.
			if( xSizesUnitsValue == MeasurementUnits.Model )
			{
				// The largest size of that axis sets the margin for every point.
				objData = xSizesSeries.GetMaximumValue();
				rSize = CommonFunctions.ToDouble( objData );
				info.ExtendByAxisOffset( axis, (float)rSize );
			}

			if( ySizesUnitsValue == MeasurementUnits.Model )
			{
				objData = ySizesSeries.GetMaximumValue();
				rSize = CommonFunctions.ToDouble( objData );
				info.ExtendForVerticalAxis( axis, (float)rSize );
			}

			if( zSizesUnitsValue == MeasurementUnits.Model )
			{
				objData = zSizesSeries.GetMaximumValue();
				rSize = CommonFunctions.ToDouble( objData );
				info.ExtendForCategoryAxis( axis, (float)rSize );
			}
		}


		/// <summary>
		/// Populate the legend data series.
		/// </summary>
		internal override void PopulateLegendSeries()
		{
			// The legend entry uses the series-wide border and fill, not per-point overrides.
			LegendDataItem itemData = new LegendDataItem( SeriesName, GetLegendMarkShape(), shapeBorderValue, shapeFillEffectValue );
			OwnerChart.InternalLegendData.Data.Items.AddItem( itemData );
		}

		/// <summary>
		/// Returns the legend mark shape depending on the shape style.
		/// </summary>
		/// <returns>The legend mark shape.</returns>
		internal override LegendMarkShape GetLegendMarkShape()
		{
			// The legend mark follows the bar shape chosen by ShapeStyle.
			return SeriesBase.GetBarLegendMarkShape( shapeStyleValue );
		}

		#endregion // Interal methods

		#region Protected/Internal Methods

		/// <summary>
		/// Returns the category count of the series based on the series operation defined for the datasets of the series
		/// </summary>
		internal override int GetCategoriesCount()
		{
			// Get series categories count
			int nSeriesCatCount = base.GetCategoriesCount();

			// Z values limit the count only when they are used. With them off, a short ZValues
			// series does not hide points.
			if( UseZValuesFlag )
			{
				nSeriesCatCount = System.Math.Min( nSeriesCatCount, zValuesSeries.Count );
			}

			// Update the series count if necessary to count the XSizes in the shape serie
			nSeriesCatCount = System.Math.Min( nSeriesCatCount, xSizesSeries.Count );

			// Update the series count if necessary to count the YSizes in the shape serie
			nSeriesCatCount = System.Math.Min( nSeriesCatCount, ySizesSeries.Count );

			// Update the series count if necessary to count the ZSizes in the shape serie
			nSeriesCatCount = System.Math.Min( nSeriesCatCount, zSizesSeries.Count );

			return nSeriesCatCount;
		}

		/// <summary>
		/// Process all the data in the dataset and assign the named datasets
		/// to their respective counterparts in this series object
		/// </summary>
		/// <param name="set">
		/// a chart's data set
		/// </param>
		internal override void SetDataSeries( DataSeriesCollection set )
		{
			// update the base classes
			base.SetDataSeries( set );

			// for each member of the set
			// try to assign to a known dataset
			foreach( DataSeries ser in set )
			{
				// Series are matched by mask. Assigning through the properties runs the rebind
				// logic. If several series share a mask, the last one wins.
				if( ser.Mask == DataSeriesMask.ZValues )
				{
					ZValues = ser;
				}
				else if( ser.Mask == DataSeriesMask.XSizes )
				{
					XSizes = ser;
				}
				else if( ser.Mask == DataSeriesMask.YSizes )
				{
					YSizes = ser;
				}
				else if( ser.Mask == DataSeriesMask.ZSizes )
				{
					ZSizes = ser;
				}
			}
		}

		/// <summary>
		/// Called before rendering in 3D to allow shapes to setup their internal data
		/// </summary>
		/// <param name="scene">a 3d scene object</param>
		/// <returns>true</returns>
		internal override bool BeforeRender( SceneGL scene )
		{
			// The primitive has to be stored before RenderDataPoint, which reads
			// scene.AxisParallelPrimitive for every point.
			base.BeforeRender( scene );

			// Store point shape for 3D use
			scene.AxisParallelPrimitive = scene.GetBarPrimitive( shapeStyleValue );

			return true;
		}

		/// <summary>
		/// Render the 3D primitive represeting the shape series.
		/// </summary>
		/// <param name="scene">3D scene.</param>
		internal override void RenderDataPoint( SceneGL scene )
		{
			// Get rendering device.
			Xceed.Chart.GraphicsGL.GLAxisParallelPrimitive bar = scene.AxisParallelPrimitive;

			// Set bar properties.
			CurrentDataPoint.GetCenter( ref bar.Center );
			CurrentDataPoint.GetDimensions( ref bar.Dimensions );
			scene.RenderPrimitive( bar, CurrentDataPoint.FillEffect, CurrentDataPoint.BorderLineStyle );
		}

		/// <summary>
		/// Called to render this series.
		/// </summary>
		/// <param name="scene">
		///	graphics device to use when and draw
		///	</param>
		/// <param name="rp">
		///	This indicates whether this is a render pass for lighting, or a final render.
		///	</param>
		internal override void Render2D( SceneGDI scene, RenderPass rp )
		{
			// Points are drawn in sorted order, which the Compare method above provides by
			// default.
			RenderSortedDataPoints2D( scene, rp );
		}

		/// <summary>
		/// Called to render the 2D data part of this series.
		/// </summary>
		/// <param name="scene">
		///	a valid scene object
		///	</param>
		///  <param name="rp">
		///	This indicates whether this is a render pass for lighting, or a final render.
		///	</param>
		internal override void RenderDataPoint2D( SceneGDI scene, RenderPass rp )
		{
			ShapeBase sKind = scene.GetBarShape( shapeStyleValue );
			// The rectangle is mapped from the normalized point bounds before either pass uses it.
			sKind.m_Rect = scene.MapNormRectPoints( CurrentDataPoint.m_Left,
													CurrentDataPoint.m_Right,
													CurrentDataPoint.m_Top,
													CurrentDataPoint.m_Bottom );

			// The shadow pass draws the shape without fill or border. Those are set only for the
			// final pass.
			if( rp == RenderPass.Shadow )
			{
				sKind.RenderShadow();
			}
			else
			{
				scene.ActivateFillEffect( CurrentDataPoint.FillEffect );
				// Fill and border have to be active before Render draws the shape.
				scene.ActivateLineProperties( CurrentDataPoint.BorderLineStyle, 0 );
				sKind.Render();
			}
		}

		#endregion // Protected/Internal Methods

		#region Protected/Private Methods and Data

		/// <summary>
		/// Returns the minimum dimension value depending on the dimension type given
		/// </summary>
		/// <param name="dt">DimensionType enumeration</param>
		/// <returns>object</returns>
		protected object GetDimensionMin( DimensionType dt )
		{
			// set the dataset to use
			DataSeries data1 = null, data2 = null;
			switch( dt )
			{
				case DimensionType.XDimension:
					// With Model units the sizes are not added here. Their margin is applied
					// separately in GetInflateMinMax, so the raw minimum of the positions is
					// returned.
					if( xSizesUnitsValue == MeasurementUnits.Model )
					{
						return xValueSeries.GetMinimumValue();
					}
					data1 = xValueSeries;
					data2 = xSizesSeries;
					break;
				case DimensionType.YDimension:
					if( ySizesUnitsValue == MeasurementUnits.Model )
					{
						return ValueDataSeries.GetMinimumValue();
					}
					data1 = ValueDataSeries;
					data2 = ySizesSeries;
					break;
				case DimensionType.ZDimension:
					if( zSizesUnitsValue == MeasurementUnits.Model )
					{
						return zValuesSeries.GetMinimumValue();
					}
					data1 = zValuesSeries;
					data2 = zSizesSeries;
					break;
			}

			//check minimum
			double dif = 0;
			double val = 0;
			double size = 0;
			bool bFirst = true;
			object obj1;
			object obj2;

			int count = GetCategoriesCount();
			// Lower edge is value minus half the absolute size. Value 10 with size -4 gives 8.
			// Points missing either value are skipped. If no point is complete, 0 is returned.
			for( int i = 0; i < count; i++ )
			{
				obj1 = data1.GetValueForIndex( i );
				obj2 = data2.GetValueForIndex( i );

				if( ( obj1 != DBNull.Value ) && ( obj2 != DBNull.Value ) )
				{
					val = CommonFunctions.ToDouble( obj1 );
					size = CommonFunctions.ToDouble( obj2 );
					size = System.Math.Abs( size );

					if( bFirst )
					{
						dif = val - ( size / 2 );
						bFirst = false;
					}
					else
					{
						if( dif > ( val - ( size / 2 ) ) )
						{
							dif = val - ( size / 2 );
						}
					}
				}
			}

			return dif;
		}

		/// <summary>
		/// Returns the maximum dimension value depending on the dimension type given
		/// </summary>
		/// <param name="dt">DimensionType enumeration</param>
		/// <returns>object</returns>
		protected object GetDimensionMax( DimensionType dt )
		{
			// set the dataset to use
			DataSeries data1 = null, data2 = null;
			switch( dt )
			{
				case DimensionType.XDimension:
					// Model units: the raw maximum is returned and the size margin comes from
					// GetInflateMinMax.
					if( xSizesUnitsValue == MeasurementUnits.Model )
					{
						return xValueSeries.GetMaximumValue();
					}
					data1 = xValueSeries;
					data2 = xSizesSeries;
					break;
				case DimensionType.YDimension:
					if( ySizesUnitsValue == MeasurementUnits.Model )
					{
						return ValueDataSeries.GetMaximumValue();
					}
					data1 = ValueDataSeries;
					data2 = ySizesSeries;
					break;
				case DimensionType.ZDimension:
					if( zSizesUnitsValue == MeasurementUnits.Model )
					{
						return zValuesSeries.GetMaximumValue();
					}
					data1 = zValuesSeries;
					data2 = zSizesSeries;
					break;
			}

			//check maximum
			double dif = 0;
			double val = 0;
			double size = 0;
			bool bFirst = true;

			object obj1;
			object obj2;
			int count = GetCategoriesCount();
			// Upper edge is value plus half the absolute size. Value 10 with size 4 gives 12. If
			// no point is complete, 0 is returned.
			for( int i = 0; i < count; i++ )
			{
				obj1 = data1.GetValueForIndex( i );
				obj2 = data2.GetValueForIndex( i );

				if( ( obj1 != DBNull.Value ) && ( obj2 != DBNull.Value ) )
				{
					val = CommonFunctions.ToDouble( obj1 );
					size = CommonFunctions.ToDouble( obj2 );
					size = System.Math.Abs( size );

					if( bFirst )
					{
						dif = val + ( size / 2 );
						bFirst = false;
					}
					else
					{
						if( dif < ( val + ( size / 2 ) ) )
						{
							dif = val + ( size / 2 );
						}
					}
				}
			}

			return dif;
		}

		#endregion // Protected/Private Methods and Data

		#region Public Data

		/// <summary>
		///	a dataset indicator
		///	</summary>
		internal bool UseZValuesFlag;

		/// <summary>
		///	the z dataset
		///	</summary>
		internal DataSeries zValuesSeries;

		/// <summary>
		///	the size dataset - x diretion
		///	</summary>
		internal DataSeries xSizesSeries;

		/// <summary>
		///	the size dataset - y diretion
		///	</summary>
		internal DataSeries ySizesSeries;

		/// <summary>
		///	the size dataset - z diretion
		///	</summary>
		internal DataSeries zSizesSeries;

		/// <summary>
		/// shape X sizes units
		///	</summary>
		internal MeasurementUnits xSizesUnitsValue;

		/// <summary>
		/// shape Y sizes units
		///	</summary>
		internal MeasurementUnits ySizesUnitsValue;

		/// <summary>
		/// shape Z sizes units
		///	</summary>
		internal MeasurementUnits zSizesUnitsValue;

		/// <summary>
		/// shape's style
		///	</summary>
		internal BarStyle shapeStyleValue;

		/// <summary>
		/// Fill effects to be applied on the shape
		/// </summary>
		internal FillEffect shapeFillEffectValue;

		/// <summary>
		/// Line properties to be applied on the shape
		/// </summary>
		internal LineProperties shapeBorderValue;
		#endregion // Public Data
	}
}
