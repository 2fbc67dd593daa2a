/*
 * Computes the bounds of a numeric axis and draws its tick labels. CalculateMinMax takes the
 * minimum and maximum that the joined series report for the axis's dimension, or the Min and Max
 * settings where the matching automatic flag is off. It widens a zero-width range using the
 * series' suggestions and swaps bounds that end up reversed. InflateWithSeries then widens the
 * bounds by the merged series inflation, and InflateMinMaxWithMajorTicks can push them out to the
 * outermost major ticks. RenderTexts and RenderTexts2D draw one label per major tick, offset from
 * the axis line by GetHalfAxisTickSize, and rely on the axis and tick list bound by
 * UpdateBackpointers.
 */
#region Usings

using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

using Xceed.Chart.Utilities;
using Xceed.Chart.Standard;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.GraphicsCore;
using Charting.Ranges;
using NiceScales;

#endregion usings

namespace Xceed.Chart.Core
{
	[Serializable]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class AxisScaleValue : AxisScale
	{
		internal bool autoMinorTicksEnabled;
		internal bool autoMaxEnabled;
		internal bool autoMinEnabled;
		/// <summary>
		/// Take effect in InflateMinMaxWithMajorTicks only when the matching AutoMin or AutoMax
		/// flag is also on.
		/// </summary>
		internal bool roundToTickMaxEnabled;
		internal bool roundToTickMinEnabled;
		/// <summary>
		/// Used as a bound only while the matching automatic flag is off.
		/// </summary>
		internal double maxSetting;
		internal double minSetting;
		internal int maxTickCountSetting;

		/// <summary>
		/// Excluded from serialization and recreated by the CreateNonSerializedObjects override.
		/// </summary>
		[NonSerialized, ChildField]
		internal NiceScaleCalculator scaleBinder;

		#region Public properties

		[Description("Specifies whether minor ticks are automatically generated.")]
		[DefaultValue(true)]
		[Category( "Ticks" )]
		public bool AutoMinorTicks
		{
			get
			{
				return autoMinorTicksEnabled;
			}
			set
			{
				autoMinorTicksEnabled = value;
			}
		}

		[Description("When set to true the component automatically determines the maximum of the axis scale. When set to false the Max property specifies the maximum value of the axis scale.")]
		[Category("Scale")]
		[DefaultValue(true)]
		public bool AutoMax
		{
			get
			{
				return autoMaxEnabled;
			}
			set
			{
				autoMaxEnabled = value;
			}
		}

		[Category("Scale")]
		[Description("When set to true the component automatically determines the minimum of the axis scale. When set to false the Min property specifies the minimum value of the axis scale.")]
		[DefaultValue(true)]
		public bool AutoMin
		{
			get
			{
				return autoMinEnabled;
			}
			set
			{
				autoMinEnabled = value;
			}
		}

		[Category("Scale")]
		[DefaultValue(0d)]
		[Description("Specifies the maximal value of the axis when the AutoMax property is set to false.")]
		public double Max
		{
			get
			{
				return maxSetting;
			}
			set
			{
				maxSetting = value;
			}
		}

		[Description("Specifies the minimal value of the axis when the AutoMin property is set to false.")]
		[DefaultValue(0d)]
		[Category("Scale")]
		public double Min
		{
			get
			{
				return minSetting;
			}
			set
			{
				minSetting = value;
			}
		}

		[Description("Controls the density of the major ticks when they are automatically calculated.")]
		[Category("Ticks")]
		[DefaultValue(10)]
		public int MaxTickCount
		{
			get
			{
				return maxTickCountSetting;
			}
			set
			{
				maxTickCountSetting = value;
			}
		}

		[Category("Scale")]
		[Description("Specifies whether the scale should begin from an exact tick value.")]
		[DefaultValue( true )]
		public bool RoundToTickMin
		{
			get
			{
				return this.roundToTickMinEnabled;
			}
			set
			{
				this.roundToTickMinEnabled = value;
			}
		}

		[Category( "Scale" )]
		[Description( "Specifies whether the scale should end on an exact tick value." )]
		[DefaultValue( true )]
		public bool RoundToTickMax
		{
			get
			{
				return this.roundToTickMaxEnabled;
			}
			set
			{
				this.roundToTickMaxEnabled = value;
			}
		}

		#endregion //Public properties

		#region Constructors

		[MethodImpl(MethodImplOptions.NoInlining),
		 EditorBrowsable(EditorBrowsableState.Never)]
		public AxisScaleValue()
		{
			this.autoMinorTicksEnabled = true;
			this.autoMaxEnabled = true;
			this.autoMinEnabled = true;
			this.roundToTickMinEnabled = true;
			this.roundToTickMaxEnabled = true;
			this.maxTickCountSetting = 10;

			this.autoLabelsEnabled = true;
			this.maxSetting = 0;
			this.minSetting = 0;
		}
		#endregion //Constructors

		#region IRebindable Members

		[MethodImpl(MethodImplOptions.NoInlining)]
		public override void CreateNonSerializedObjects()
		{
			// The base call runs first so the tick helpers are created along with the scale
			// calculator.
			base.CreateNonSerializedObjects();

			if( this.scaleBinder == null )
			{
				this.scaleBinder = new NiceScaleCalculator();
			}
		}

		#endregion //IRebindable Members

		#region Internal overrided methods

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override void CalculateMinMax()
		{
			// Zeroed first so that every early return leaves defined bounds.
			this.minValue = 0d;
			this.maxValue = 0d;

			// With both bounds manual, the settings are used as given, without querying any series
			// and without the reordering done at the end.
			if( (!this.autoMinEnabled) && (!this.autoMaxEnabled) )
			{
				this.minValue = this.minSetting;
				this.maxValue = this.maxSetting;
				return;
			}

			// Defaults to X, so any orientation not listed is measured on the X dimension.
			DimensionType dimension = DimensionType.XDimension;
			switch( this.axis.OrientationValue )
			{
				case AxisOrientation.Horizontal:
					dimension = DimensionType.XDimension;
					break;
				case AxisOrientation.Vertical:
					dimension = DimensionType.YDimension;
					break;
				case AxisOrientation.Depth:
					dimension = DimensionType.ZDimension;
					break;
			}

			//Prepare the list of series needed for the calculation
			TypedArrayList joinedList = new TypedArrayList( typeof( int ) );
			this.axis.OwnerChart.Axes.GetJoinedList( this.axis.AxisIndex, ref joinedList );

			SeriesBase serie;
			int firstIndex = 0;
			bool found = false;
			double minResult = 0d;
			double maxResult = 0d;
			double xMin = 0d;
			double xMax = 0d;

			// Find the first referenced series that has values
			for( ; firstIndex < joinedList.Count; firstIndex++ )
			{
				serie = this.axis.OwnerChart.Series[ (int)joinedList[ firstIndex ] ];
				if( serie.GetMinMaxValueDbl( dimension, this.axis.AxisIndex, ref xMin, ref xMax ) )
				{
					minResult = xMin;
					maxResult = xMax;
					found = true;
					break;
				}
			}

			// When no series has values the bounds become 0 to 0, and the Min or Max setting is
			// not applied even if one automatic flag is off.
			if( !found )
			{
				this.minValue = 0d;
				this.maxValue = 0d;
				return;
			}

			// Merge the values of the remaining series
			for( int i = firstIndex + 1; i < joinedList.Count; i++ )
			{
				serie = this.axis.OwnerChart.Series[ (int)joinedList[ i ] ];
				if( serie.GetMinMaxValueDbl( dimension, this.axis.AxisIndex, ref xMin, ref xMax ) )
				{
					if( maxResult < xMax )
					{
						maxResult = xMax;
					}
					if( minResult > xMin )
					{
						minResult = xMin;
					}
				}
			}

			// A zero-width range, for example every value equal to 5, is widened using the series'
			// own suggestions.
			if( maxResult == minResult )
			{
				this.AdjustToSmallestRange( joinedList, ref minResult, ref maxResult );
			}

			// Decide whether this axis should use the series values or custom values
			this.minValue = this.autoMinEnabled ? minResult : this.minSetting;
			this.maxValue = this.autoMaxEnabled ? maxResult : this.maxSetting;

			if( this.minValue > this.maxValue )
			{
				double temp = this.maxValue;
				this.maxValue = this.minValue;
				this.minValue = temp;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override void InflateWithSeries()
		{
			ValueRange seriesMinMax = new ValueRange();
			this.CollectSeriesInflation( ref seriesMinMax );

			//Nothing to inflate
			if( !seriesMinMax.HasValues() )
			{
				return;
			}

			double lowerInflate = 0d;
			double upperInflate = 0d;
			// Each side uses the larger of the spacing relative to the axis and the merged range's
			// own value. For example, a relative lower of 2 against a LowerDouble of 0.5 keeps 2,
			// and a relative upper of 1 against an UpperDouble of 3 takes 3; then min drops by 2
			// and max rises by 3.
			seriesMinMax.ComputeRelativeSpacing( this.axis, ref lowerInflate, ref upperInflate );

			if( seriesMinMax.LowerDouble > lowerInflate )
			{
				lowerInflate = seriesMinMax.LowerDouble;
			}

			if( seriesMinMax.UpperDouble > upperInflate )
			{
				upperInflate = seriesMinMax.UpperDouble;
			}

			this.minValue -= lowerInflate;
			this.maxValue += upperInflate;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override void RenderTexts( SceneGL scene )
		{
			double dLabelPos;
			// Computed once and reused for every label in the loops below.
			float fHalfAxisTickSize = this.GetHalfAxisTickSize();

			Vector vec = new Vector();
			ChartText txt = this.axis.LabelTextStyle;
			ViewBase view = this.axis.OwnerChart.View;

			//Automatic labels
			if (this.autoLabelsEnabled)
			{                
				ValueFormatting formatting = this.axis.ValueFormatter;

				// Each major tick gets a label at index i. When GetTextOrigin returns false, that
				// tick's label is skipped.
				int count = this.majorTicks.Count;
				for( int i = 0; i < count; i++)
				{
					dLabelPos = Xceed.Chart.Utilities.CommonFunctions.ToDouble( majorTicks[ i ] );
					if( this.axis.GetTextOrigin( ref vec, i, dLabelPos, fHalfAxisTickSize ) )
					{
						txt.Render( scene, view, vec, formatting.FormatValue( dLabelPos ) );
					}
				}
			}
			//The user specified labels
			else
			{
				TypedArrayList labels = this.axis.LabelList;

				// Labels pair with ticks by index, so with 3 labels and 5 ticks only the first
				// three ticks are labeled. Labels beyond the tick count are ignored.
				int count = Math.Min( labels.Count,  majorTicks.Count );
				for( int i = 0;i < count; ++i)
				{					
					double dTextValue = Xceed.Chart.Utilities.CommonFunctions.ToDouble( majorTicks[ i ] );
					if( this.axis.GetTextOrigin( ref vec, i, dTextValue, fHalfAxisTickSize ) )
					{
						txt.Render( scene, view, vec, (String)labels[ i ] );
					}
				}
			}
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override void RenderTexts2D(SceneGDI scene )
		{
			double dLabelPos;
			Vector vec = new Vector();
			float fHalfAxisTickSize = this.GetHalfAxisTickSize();
			ChartText txt = this.axis.LabelTextStyle;
			ViewBase view = this.axis.OwnerChart.View;

			//Automatic labels
			if( this.autoLabelsEnabled )
			{
				ValueFormatting formatting = this.axis.ValueFormatter;

				for( int i = 0; i < this.majorTicks.Count; i++)
				{
					dLabelPos = CommonFunctions.ToDouble( majorTicks[ i ] );
					if( this.axis.GetTextOrigin( ref vec, i, dLabelPos, fHalfAxisTickSize ) )
					{
						// The 2D path projects the x and y of the computed origin through the view
						// before drawing.
						txt.Render2D( scene, view.Project(vec.x, vec.y), formatting.FormatValue( dLabelPos ) );
					}
				}
			}
			//The user specified labels
			else
			{
				TypedArrayList labels = this.axis.LabelList;

				int count = Math.Min( labels.Count, this.majorTicks.Count );
				for( int i = 0; i < count; ++i)
				{
					double dTextValue = Xceed.Chart.Utilities.CommonFunctions.ToDouble(this.majorTicks[ i ]);
					if( this.axis.GetTextOrigin( ref vec, i, dTextValue, fHalfAxisTickSize ) )
					{
						txt.Render2D( scene, view.Project( vec.x, vec.y ), (String)labels[ i ] );
					}
				}
			}
		}

		#endregion //Internal overrided methods

		#region Internal virtual methods

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal virtual void AdjustToSmallestRange( TypedArrayList arrSeries, ref double rMin, ref double rMax )
		{
			double bestMin = rMin;
			double bestMax = rMax;
			double smallestRange = 10d;
			SeriesCollection seriesCollection = this.axis.OwnerChart.Series;

			//Use the narrowest non-empty inflation that the series propose for equal min and max
			for( int i = 0; i < arrSeries.Count; i++ )
			{
				SeriesBase serie = seriesCollection[ (int)arrSeries[ i ] ];
				double inflatedMin = rMin;
				double inflatedMax = rMax;
				serie.GetEqualMinMaxInflate( ref inflatedMin, ref inflatedMax );

				double range = inflatedMax - inflatedMin;
				if( range > 0d && range < smallestRange )
				{
					bestMin = inflatedMin;
					bestMax = inflatedMax;
					smallestRange = range;
				}
			}

			rMin = bestMin;
			rMax = bestMax;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private float GetHalfAxisTickSize()
		{
			float fHalfAxisTickSize = 0.5f;
			if( this.axis.OuterTickLineStyle.CanRender() )
			{
				fHalfAxisTickSize += this.axis.OuterTickLengthValue;
			}

			if( this.axis.AxisStyleValue != AxisStyle.Line )
			{
				fHalfAxisTickSize += this.axis.WidthValue / 2f;
			}

			switch( this.axis.PredefinedPositionValue )
			{
				case AxisPredefinedPosition.FrontLeft:
				case AxisPredefinedPosition.FrontBottom:
				case AxisPredefinedPosition.BottomRight:
					fHalfAxisTickSize = -fHalfAxisTickSize;
					break;
			}

			return fHalfAxisTickSize;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected void InflateMinMaxWithMajorTicks()
		{
			if( this.majorTicks.Count == 0 )
			{
				return;
			}

			if(this.roundToTickMinEnabled && this.autoMinEnabled)
			{
				double dTickMinValue = this.majorTicks.GetMinValueDbl();
				if (dTickMinValue < this.minValue)
					this.minValue = dTickMinValue;
			}

			if ( this.roundToTickMaxEnabled && this.autoMaxEnabled )
			{
				double dTickMaxValue = this.majorTicks.GetMaxValueDbl();
				if (dTickMaxValue > this.maxValue)
					this.maxValue = dTickMaxValue;
			}
		}
		#endregion
	}
}
