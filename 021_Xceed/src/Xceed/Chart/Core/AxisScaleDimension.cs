/*
 * Scales an axis by whole item indexes: one slot for each category, level or depth, depending on
 * the axis orientation. CalculateMinMax finds the largest item count among the series bound to the
 * axis's current scale and stores it in DataPointCount. CalculateMajorTicks and both text
 * renderers then read that count, so it must run before them. When points are centered on ticks,
 * the range gets half a unit of padding at each end. Labels are drawn at every
 * DataPointsPerLabel-th index, either as the index number or as the axis's label string. They go
 * into the 3D scene or are projected into 2D.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Runtime.InteropServices;

using Charting.Ranges;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Core
{
	/// <summary>
	/// The scale has the same structure as AxisScaleValue but the valid values are only integers.
	/// </summary>
/// <summary>
/// L'échelle a la même structure que AxisScaleValue mais les valeurs
/// valides sont seulement des entiers.
/// </summary>
	[Serializable]
	[TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter))]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class AxisScaleDimension: AxisScale
	{
		#region Variables

		/// <summary>
		/// DataPointsPerTick and DataPointsPerLabel are kept at 1 or more by their property
		/// setters; that keeps the tick step and the label loops advancing.
		/// </summary>
		internal int DataPointsPerTick;
		internal int DataPointsPerLabel;
		internal bool PointsCenteredOnTicks;
		/// <summary>
		/// Set by CalculateMinMax and not serialized; it can be 0 when no series has items.
		/// </summary>
		[NonSerialized]
		internal int DataPointCount;

		#endregion

		#region Constructor

		[EditorBrowsable( EditorBrowsableState.Never )]
		public AxisScaleDimension()
		{
			this.DataPointsPerTick = 1;
			this.DataPointsPerLabel = 1;
			this.PointsCenteredOnTicks = true;
		}

		#endregion

		#region Methods

		public override void UpdateBackpointers( IRebindableParent parent )
		{
			base.UpdateBackpointers( parent );

			this.majorTickBinder.SetOrigin( false, 0.0 );
			// Origin and rounding are both switched off after each rebinding, and
			// CalculateMajorTicks never sets them again.
			this.majorTickBinder.SetRoundToTicks( false, false );
		}

		#endregion

		#region Properties

		[DefaultValue(1)]
		[Description( "Controls the number of data points that lay between two data ticks" )]
		[Category( "Ticks" )]
		public int NumberOfDataPointsBetweenTicks
		{
			get
			{
				return this.DataPointsPerTick;
			}
			set
			{
				// Values below 1 are clamped, so 0 or -3 is stored as 1.
				if( value < 1 )
					this.DataPointsPerTick = 1;
				else
					this.DataPointsPerTick = value;
			}
		}

		[DefaultValue( 1 )]
		[Description( "Controls the number of data points that lay between two labels" )]
		[Category( "Ticks" )]
		public int NumberOfDataPointsBetweenLabels
		{
			get
			{
				return this.DataPointsPerLabel;
			}
			set
			{
				// Same clamp as for ticks, so the label loops always step forward by at least one.
				if( value < 1 )
					this.DataPointsPerLabel = 1;
				else
					this.DataPointsPerLabel = value;
			}
		}

		[Description( "Controls the position of the data point relative to the tick positions" )]
		[Category( "Ticks" )]
		[DefaultValue(true)]
		public bool DisplayDataPointsBetweenTicks
		{
			get
			{
				return this.PointsCenteredOnTicks;
			}
			set
			{
				this.PointsCenteredOnTicks = value;
			}
		}

		#endregion

		#region Overrides

		internal override void InflateWithSeries()
		{
			// Gathers the inflation requested by the series and returns early when there is none
			// to apply.
			ValueRange inflateInfo = new ValueRange();
			this.CollectSeriesInflation( ref inflateInfo );

			if( inflateInfo.CanInflate() == false )
				return;

			double dMin = 0;
			double dMax = 0;

			// For each end, the larger of the relative spacing and the series' absolute amount is
			// used. A relative 0.2 and an absolute 0.5 lower the minimum by 0.5.
			inflateInfo.ComputeRelativeSpacing( this.axis, ref dMin, ref dMax );

			//Use the largest value...
			if( inflateInfo.LowerDouble > dMin )
				dMin = inflateInfo.LowerDouble;

			if( inflateInfo.UpperDouble > dMax )
				dMax = inflateInfo.UpperDouble;

			this.minValue -= dMin;
			this.maxValue += dMax;
		}

		internal override void CalculateMajorTicks()
		{
			// With 4 points, centered mode gives a tick range of -0.5 to 3.5; otherwise it is 0 to
			// 3, and the step is DataPointsPerTick.
			if( this.PointsCenteredOnTicks == true )
				this.majorTickBinder.SetRange( -0.5, this.DataPointCount - 0.5 );
			else
				this.majorTickBinder.SetRange( 0, this.DataPointCount - 1 );

			this.majorTickBinder.SetStep( this.DataPointsPerTick );
			this.majorTickBinder.CalculateTicks();
		}

		internal override void CalculateMinorTicks()
		{
			this.tickBindings.SetTickCount( this.minorTickCountValue );
			this.tickBindings.CalculateTicks();
		}

		internal override void RenderTexts( SceneGL scene )
		{
			ViewBase viewBase = this.axis.Chart.View3D;
			Vector vOrigin = new Vector();
			// Worked out once for the whole pass and applied to every label position.
			float totalOffset = this.GetTextOriginTotalOffset();

			if( this.autoLabelsEnabled == true )
			{
				// Automatic labels show the index itself; 10 points with 3 per label give the
				// labels 0, 3, 6 and 9.
				for( int i = 0; i < this.DataPointCount; i += this.DataPointsPerLabel )
				{
					if( this.axis.GetTextOrigin( ref vOrigin, i, i, totalOffset ) == true )
						this.axis.Font.Render( scene, viewBase, vOrigin, i.ToString() );
				}
			}
			else
			{
				TypedArrayList arrayLabels = this.axis.Labels;
				// Limited to the smaller of the label count and the point count, so neither list
				// is read past its end.
				int renderCount = Math.Min( arrayLabels.Count, this.DataPointCount );

				for( int i = 0; i < renderCount; i += this.DataPointsPerLabel )
				{
					if( this.axis.GetTextOrigin( ref vOrigin, i, i, totalOffset ) == true )
						this.axis.Font.Render( scene, viewBase, vOrigin, (string)arrayLabels[i] );
				}
			}
		}

		internal override void RenderTexts2D( SceneGDI scene )
		{
			ViewBase viewBase = this.axis.Chart.View3D;
			Vector vOrigin = new Vector();
			float totalOffset = this.GetTextOriginTotalOffset();

			if( this.autoLabelsEnabled == true )
			{
				for( int i = 0; i < this.DataPointCount; i += this.DataPointsPerLabel )
				{
					if( this.axis.GetTextOrigin( ref vOrigin, i, i, totalOffset ) == true )
					{
						// The 2D path projects the label origin's x and y through the view before
						// drawing.
						this.axis.Font.Render2D(
							scene, viewBase.Project( vOrigin.x, vOrigin.y ), i.ToString() );
					}
				}
			}
			else
			{
				TypedArrayList arrayLabels = this.axis.Labels;
				int renderCount = Math.Min( arrayLabels.Count, this.DataPointCount );

				for( int i = 0; i < renderCount; i += this.DataPointsPerLabel )
				{
					if( this.axis.GetTextOrigin( ref vOrigin, i, i, totalOffset ) == true )
					{
						this.axis.Font.Render2D(
							scene, viewBase.Project( vOrigin.x, vOrigin.y ), (string)arrayLabels[i] );
					}
				}
			}
		}

		//GetTextOriginTotalOffset
		private float GetTextOriginTotalOffset()
		{
			// Starts at 0.5. It adds the minor tick length only when points are not centered and
			// minor ticks render, and half the major tick length when major ticks are shown. It is
			// negated for three positions. For example, centered points with a major length of 4
			// at FrontLeft give -(0.5 + 2) = -2.5.
			float fOffsetTotal = 0.5f;

			if( ( this.PointsCenteredOnTicks == false ) &&
				( this.axis.MinorTickLineProperties.CanRender() == true ) )
				fOffsetTotal += this.axis.MinorTickLength;

			if( this.axis.MajorTickStyle != AxisTickStyle.None )
				fOffsetTotal += this.axis.MajorTickLength / 2.0f;

			switch( this.axis.PredefinedPosition )
			{
				case AxisPredefinedPosition.FrontLeft:
				case AxisPredefinedPosition.FrontBottom:
				case AxisPredefinedPosition.BottomRight:
					fOffsetTotal = -fOffsetTotal;
					break;
			}

			return fOffsetTotal;
		}

		internal override void CalculateMinMax()
		{
			// Reset first, so the range depends only on the item count found below.
			this.minValue = 0;
			this.maxValue = 0;

			int groupedItemsCount = 0;

			// Vertical axes count levels, horizontal axes count categories, both as a maximum over
			// the series bound to the current scale; depth uses the series collection's maximum
			// depth.
			switch( this.axis.Orientation )
			{
				case AxisOrientation.Vertical:
					TypedArrayList arraySeriesForValueAxis = new TypedArrayList(typeof(int));

					this.axis.Chart.Axes.GetArraySeriesForAxis(
						this.axis.CurrentScaleIndex, ref arraySeriesForValueAxis );

					for( int i = 0; i < arraySeriesForValueAxis.Count; i++ )
					{
						SeriesBase series = this.axis.Chart.SeriesArray[(int)arraySeriesForValueAxis[i]];

						if( groupedItemsCount < series.GetLevelsCount() )
							groupedItemsCount = series.GetLevelsCount();
					}
					break;
				case AxisOrientation.Horizontal:
					TypedArrayList arrayVisibleSeries = new TypedArrayList(typeof(int));

					this.axis.Chart.Axes.GetArraySeriesForAxis(
						this.axis.CurrentScaleIndex, ref arrayVisibleSeries );

					for( int i = 0; i < arrayVisibleSeries.Count; i++ )
					{
						SeriesBase series = this.axis.Chart.SeriesArray[(int)arrayVisibleSeries[i]];

						if( groupedItemsCount < series.GetCategoriesCount() )
							groupedItemsCount = series.GetCategoriesCount();
					}
					break;
				case AxisOrientation.Depth:
					groupedItemsCount = this.axis.Chart.Series.GetMaxDepth();

					break;
			}

			// Five categories, centered, give 0 to 4 widened to -0.5 to 4.5. Zero or one item
			// gives a fixed -0.5 to 0.5 whether centered or not.
			if( groupedItemsCount > 1 )
			{
				this.maxValue = groupedItemsCount - 1;

				if( this.PointsCenteredOnTicks == true )
				{
					this.maxValue += 0.50;
					this.minValue -= 0.50;
				}
			}
			else
			{
				this.maxValue = 0.50;
				this.minValue = -0.50;
			}

			this.DataPointCount = groupedItemsCount;
		}

		#endregion
	}
}
